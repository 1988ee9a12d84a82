/*
 * How lighting responds to daylight: no control, manual dimming, automatic dimming to constant
 * illuminance, or automatic switching at a threshold. These are serialized as 0 to 4.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    public enum E_Grad_Ecl{

        [XmlEnum("0"),
        RentaRo_EnumAttribute("Gestion impossible avec la lumière du jour")]
        Pas_gestion_pas_interrupteur_manuel = 0,

        [XmlEnum("1"),
        RentaRo_EnumAttribute("Gestion manuelle avec la lumière du jour")]
        Gradation_manuelle_en_fonction_de_lumiere_du_jour = 1,

        [XmlEnum("2"),
        RentaRo_EnumAttribute("Gradation automatique assurant éclairement constant")]
        Gradation_automatique_a_eclairement_constant = 2,

        /// <summary>
        /// Values 3 and 4 both react to a daylight threshold: 3 switches lights on and off, while 4
        /// only switches them off.
        /// </summary>
        [XmlEnum("3"),
        RentaRo_EnumAttribute("Allumage et extinction auto en fonction de seuil")]
        Allumage_extinction_par_detection_seuil = 3,

        [XmlEnum("4"),
        RentaRo_EnumAttribute("Extinction auto en fonction de seuil")]
        Extinction_par_franchissement_seuil = 4
    }
}
