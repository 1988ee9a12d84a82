

/// <summary>
/// RE2020.ObjectManager.MelmelorBionic.E_Temperatures_Aval_PAC_Eau_Eau
/// </summary>
namespace RE2020.ObjectManager.MelmelorBionic
{
    using RE2020.GARTARADecoration;
    using System.Xml.Serialization;

    /// <summary>
    /// Temperature aval [1;7]
    /// </summary>
    public enum E_Temperatures_Aval_PAC_Eau_Eau
    {
        #region Field
        // Eau 0
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet,

        // Eau 1
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_cinq_celsius,

        // Eau 2
        [XmlEnum("2")]
        [RentaRo_Enum("35°C, 45°C")]
        Quarante_cinq_et_Trente_cinq_celsius,

        // Eau 3
        [XmlEnum("3")]
        [RentaRo_Enum("25°C, 35°C, 45°C")]
        Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_celsius,

        // Eau 4
        [XmlEnum("4")]
        [RentaRo_Enum("25°C, 35°C, 45°C, 55°C")]
        Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_celsius,

        // Eau 5
        [XmlEnum("5")]
        [RentaRo_Enum("15°C, 25°C, 35°C, 45°C, 55°C")]
        Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_Cinq_et_Quinze_celsius,

        // Eau 6
        [XmlEnum("6")]
        [RentaRo_Enum("15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
        Soixante_cinq_et_Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_et_Quinze_celsius,

        // Eau 7
        [XmlEnum("7")]
        [RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
        Soixante_cinq_et_Cinquante_cinq_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_et_Quinze_et_Cinq_celsius
        #endregion


    }
}
