using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Énumération des statuts du paramétrage de la ou des valeurs des Température aval en fonctionnement froid en mode Refroidissement air-air
    /// </summary>
    public enum E_Temperatures_Aval_Air_Air_Fr
    {
        /// <summary>
        /// Id 0
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,



        /// <summary>
        /// Id 1 - 27°C
        /// </summary>
        [XmlEnum("1")]
        Vingt_Sept_celsius = 1,


        /// <summary>
        /// Id 2 - 22°C / 27°C
        /// </summary>
        [XmlEnum("2")]
        Vingt_Deux_Vingt_Sept_celsius = 2,


        /// <summary>
        /// Id 3 - 22°C / 27°C / 32°C
        /// </summary>
        [XmlEnum("3")]
        Vingt_Deux_Vingt_Sept_Trente_Deux_celsius = 3,


        /// <summary>
        /// Id 4 - 22°C / 27°C / 32°C / 37°C
        /// </summary>
        [XmlEnum("4")]
        Vingt_Deux_Vingt_Sept_Trente_Deux_Trente_Sept_celsius = 4
    }
}
