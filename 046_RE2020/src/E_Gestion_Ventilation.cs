/*
 * Fan control mode coded "0" to "3", where 0 means there is no fan. Each value equals its XmlEnum
 * code.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Gestion_Ventilation {
        [XmlEnum("0"), RentaRo_Enum("Pas de ventilateur")] Pas_De_Ventilateur = 0,
        [XmlEnum("1"), RentaRo_Enum("Régulation manuelle uniquement")] Regulation_Manuelle_Uniquement = 1,
        /// <summary>
        /// Codes 2 and 3 are both automatic. Code 2 keeps fans running permanently, while code 3
        /// lets them stop fully once the setpoint temperature is reached.
        /// </summary>
        [XmlEnum("2"), RentaRo_Enum("Régulation automatique nécessitant un fonctionnement permanent des ventilateurs")] Regulation_Automatique_Necessitant_Un_Fonctionnement_Permanent_Des_Ventilateurs = 2,
        [XmlEnum("3"), RentaRo_Enum("Régulation automatique permettant un arrêt total des ventilateurs lorsque la température de consigne est atteinte")] Regulation_Automatique_Permettant_Un_Arret_Total_Des_Ventilateurs_Lorsque_La_Temperature_De_Consigne_Est_Atteinte = 3
    }
}
