using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Énumération des statuts du paramétrage de la ou des valeurs des Température amont en fonction de l'intensité de chauffage en mode de chauffage air-eau
    /// </summary>
    public enum E_Temperatures_Amont_Air_Eau_ECS
    {
        /// <summary>
        /// Id 0
        /// </summary>
        [XmlEnum("0")]
        Aucune = 0,



        /// <summary>
        /// Id 1 - 7°C
        /// </summary>
        [XmlEnum("1")]
        Sept_celsius = 1,


        /// <summary>
        /// Id 2 - 7°C, 2°C
        /// </summary>
        [XmlEnum("2")]
        Sept_Deux_celsius = 2,


        /// <summary>
        /// Id 3 - 7°C, 2°C, 20°C
        /// </summary>
        [XmlEnum("3")]
        Sept_Deux_Vingt_Celsius = 3,


        /// <summary>
        /// Id 4 - 7°C, 2°C, 20°C, -7°C
        /// </summary>
        [XmlEnum("4")]
        Sept_Deux_Vingt_MoinsSept_Celsius = 4,


        /// <summary>
        /// Id 5 - 7°C, 2°C, 20°C, -7°C, 35°C
        /// </summary>
        [XmlEnum("5")]
        Sept_Deux_Vingt_MoinsSept_TrenteCinq_Celsius = 5
    }
}
