using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Énumération des statuts du paramétrage de la ou des valeurs des Température amont en fonction de l'intensité de chauffage en mode de chauffage air-air
    /// </summary>
    public enum E_Temperatures_Amont_Air_Air_Ch
    {
        /// <summary>
        /// Id 0
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,



        /// <summary>
        /// Id 1 - 7°C
        /// </summary>
        [XmlEnum("1")]
        Sept_celsius = 1,


        /// <summary>
        /// Id 2 - -7°C / 7°C
        /// </summary>
        [XmlEnum("2")]
        Moins_Sept_celsius_Sept_celsius = 2,


        /// <summary>
        /// Id 3 - -7°C / 2°C / 7°C
        /// </summary>
        [XmlEnum("3")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius = 3,


        /// <summary>
        /// Id 4 - -7°C / 2°C / 7°C / 20°C
        /// </summary>
        [XmlEnum("4")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 4,


        /// <summary>
        /// Id 5 - -15°C / -7°C / 2°C / 7°C / 20°C
        /// </summary>
        [XmlEnum("5")]
        Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 5
    }
}
