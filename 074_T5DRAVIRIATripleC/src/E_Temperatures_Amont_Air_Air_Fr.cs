using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Énumération des statuts du paramétrage de la ou des valeurs des Températures amont en fonctionnement frefroidissement en mode de froid air-air
    /// </summary>
    public enum E_Temperatures_Amont_Air_Air_Fr
    {
        /// <summary>
        /// Id 0
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,



        /// <summary>
        /// Id 1 - 35°C
        /// </summary>
        [XmlEnum("1")]
        TrenteCinq_celsius = 1,


        /// <summary>
        /// Id 2 - 25°C / 35°C
        /// </summary>
        [XmlEnum("2")]
        VingtCinq_TrenteCinq_celsius = 2,


        /// <summary>
        /// Id 3 - 15°C / 25°C / 35°C
        /// </summary>
        [XmlEnum("3")]
        Quinze_VingtCinq_TrenteCinq_celsius = 3,


        /// <summary>
        /// Id 4 - 5°C / 15°C / 25°C / 35°C
        /// </summary>
        [XmlEnum("4")]
        Cinq_Quinze_VingtCinq_TrenteCinq_celsius = 4,


        /// <summary>
        /// Id 5 - 5°C / 15°C / 25°C / 35°C / 45°C
        /// </summary>
        [XmlEnum("5")]
        Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius = 5
    }
}
