/*
 * Declares enumerated choices for the simulation. Each member has an XmlEnum attribute, so
 * XmlSerializer reads and writes it as its digit rather than its name, and a RentaRo_Enum
 * attribute holding its French label.
 */
using System.Xml.Serialization;
using RentaRo;

namespace T5_LORMEVEX_PAC_TS
{
    /// <summary>
    /// Each nonzero value equals how many temperatures its label lists, and each level adds one
    /// temperature to the previous set; for example, 3 gives 9.5, 15 and 20.5 °C.
    /// </summary>
    public enum E_Temperatures_Aval_Fr : int
    {
        [XmlEnum("0"), RentaRo_Enum("Sans objet")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("9.5°C")]
        Neuf_et_demi_celsius = 1,
        [XmlEnum("2"), RentaRo_Enum("9.5°C, 20.5°C")]
        Neuf_et_demi_et_Vingt_et_demi_celsius = 2,
        [XmlEnum("3"), RentaRo_Enum("9.5°C, 15°C, 20.5°C")]
        Neuf_et_demi_et_Quinze_et_Vingt_et_demi_celsius = 3,
        [XmlEnum("4"), RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C")]
        Neuf_et_demi_et_Quinze_et_Vingt_et_demi_et_Vingt_six_celsius = 4,
        [XmlEnum("5"), RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C")]
        Quatre_et_Neuf_et_demi_et_Quinze_et_Vingt_et_demi_et_Vingt_six_celsius = 5,
    }

    /// <summary>
    /// Numbering starts at 1, so no member corresponds to 0, the default value of an unassigned
    /// field of this type.
    /// </summary>
    public enum E_Type_Emetteur : int
    {
        [XmlEnum("1"), RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
        Plancher_et_plafond_chauffant_ou_rafraichissants_integres_au_bati_inertie_forte = 1,
        [XmlEnum("2"), RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissants d'inertie moyenne")]
        Radiateurs_et_plafonds_chauffants_ou_rafraichissants_inertie_moyenne = 2,
        [XmlEnum("3"), RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissants d'inertie faible")]
        VCV_et_plafonds_chauffants_ou_rafraichissants_inertie_faible = 3,
        [XmlEnum("4"), RentaRo_Enum("Systèmes à air")]
        Systemes_a_air = 4,
    }

    public enum E_Valeur_Declaree_Defaut : int
    {
        [XmlEnum("0"), RentaRo_Enum("Sans objet")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 1,
        [XmlEnum("2"), RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2,
    }

    /// <summary>
    /// Here 0 means a certified value rather than sans objet, while 2 keeps the same default-value
    /// meaning it has in E_Valeur_Declaree_Defaut.
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Defaut : int
    {
        [XmlEnum("0"), RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,
        [XmlEnum("1"), RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,
        [XmlEnum("2"), RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2,
    }
}
