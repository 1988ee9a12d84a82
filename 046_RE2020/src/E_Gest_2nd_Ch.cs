/*
 * Control mode coded "0" to "3", where Sans_objet is the unlabelled zero default. E_Gest_2nd_Fr
 * shares codes 0 to 2, so only code 3 is unique here.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;


namespace RE2020 {
    public enum E_Gest_2nd_Ch {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Température de départ constante")] Temperature_Depart_Constante = 1,
        [XmlEnum("2"), RentaRo_Enum("Température de retour constante")] Temperature_Retour_Constante = 2,
        [XmlEnum("3"), RentaRo_Enum("Modulation en fonction de la température extérieure")] Modulations_En_Fonction_Temperature_Exterieure = 3,
    }
}
