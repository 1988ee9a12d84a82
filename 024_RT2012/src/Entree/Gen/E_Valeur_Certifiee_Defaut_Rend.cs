/*
 * Records which PCI efficiency values, at nominal and intermediate power, are certified instead of
 * taken by default. The range runs from none certified (1) to both certified (3), with 0 meaning
 * not applicable.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Entree.Gen
{
    public enum E_Valeur_Certifiee_Defaut_Rend{
        [XmlEnum("0")]
        Sans_objet= 0,

        [XmlEnum("1"),
        RentaRo_EnumAttribute("Valeurs de rendement PCI à puissance nominale et intermédiaire par defaut")]
        Valeurs_de_rendement_PCI_a_puissance_nominale_et_intermediaire_par_defaut = 1,

        /// <summary>
        /// Value 2 is the mixed case: nominal efficiency is certified while intermediate efficiency
        /// stays at its default.
        /// </summary>
        [XmlEnum("2"),
        RentaRo_EnumAttribute("Valeurs de rendement PCI à puissance nominale certifées et intermédiaire par defaut")]
        Valeurs_de_rendement_PCI_a_puissance_nominale_certifees_et_intermediaire_par_defaut = 2,

        [XmlEnum("3"),
        RentaRo_EnumAttribute("Valeurs de rendement PCI à puissance nominale et intermédiaire certifiées")]
        Valeurs_de_rendement_PCI_a_puissance_nominale_et_intermediaire_certifiees = 3


    }
}
