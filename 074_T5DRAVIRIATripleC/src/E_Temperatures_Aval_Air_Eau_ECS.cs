using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Énumération des statuts du paramétrage de la ou des valeurs des Températures aval en fonctionnement d'ECS en mode d'ECS air-eau
    /// </summary>
    public enum E_Temperatures_Aval_Air_Eau_ECS
    {
        /// <summary>
        /// Id 0
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,



        /// <summary>
        /// Id 1 - 45°C
        /// </summary>
        [XmlEnum("1")]
        Quarante_Cinq_celsius = 1,


        /// <summary>
        /// Id 2 - 45°C / 35°C
        /// </summary>
        [XmlEnum("2")]
        Quarante_Cinq_et_Trente_Cinq_celsius = 2,


        /// <summary>
        /// Id 3 - 45°C, 35°C, 25°C
        /// </summary>
        [XmlEnum("3")]
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 3,


        /// <summary>
        /// Id 4 - 45°C, 35°C, 25°C, 55°C
        /// </summary>
        [XmlEnum("4")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius = 4,


        /// <summary>
        /// Id 5 - 45°C, 35°C, 25°C, 55°C, 15°C
        /// </summary>
        [XmlEnum("5")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius = 5,


        /// <summary>
        /// Id 6 - 45°C, 35°C, 25°C, 55°C, 15°C, 65°C
        /// </summary>
        [XmlEnum("6")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius = 6,


        /// <summary>
        /// Id 7 - 45°C, 35°C, 25°C, 55°C, 15°C, 5°C, 65°C
        /// </summary>
        [XmlEnum("7")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_et_Cinq_celsius = 7
    }
}
