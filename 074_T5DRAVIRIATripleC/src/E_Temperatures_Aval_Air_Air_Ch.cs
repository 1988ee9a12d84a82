using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Énumération des statuts du paramétrage de la ou des valeurs des Température aval en fonction de l'intensité de chauffage en mode de chauffage air-air
    /// </summary>
    public enum E_Temperatures_Aval_Air_Air_Ch
    {
        /// <summary>
        /// Id 0
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,



        /// <summary>
        /// Id 1 - 20°C
        /// </summary>
        [XmlEnum("1")]
        Vingt_celsius = 1,


        /// <summary>
        /// Id 2 - 20°C / 15°C
        /// </summary>
        [XmlEnum("2")]
        Vingt_celsius_Quinze_celsius = 2,


        /// <summary>
        /// Id 3 - 25°C / 20°C / 15°C
        /// </summary>
        [XmlEnum("3")]
        Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius = 3,


        /// <summary>
        /// Id 4 - 25°C / 20°C / 15°C / 10°C
        /// </summary>
        [XmlEnum("4")]
        Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius_Dix_celsius = 4,


        /// <summary>
        /// Id 5 - 25°C / 20°C / 15°C / 10°C / 5°C
        /// </summary>
        [XmlEnum("5")]
        Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius_Dix_celsius_Cinq_celsius = 5
    }
}
