using System.Xml.Serialization;
using RentaRo;


namespace RT2012.Data_RT2012.Entree.Data_RT_Parking
{
    /// <summary>
    /// E_Type_Plage_Horaire
    /// </summary>
    public enum E_Type_Plage_Horaire 
    {
        /// <summary>
        /// _ 24h 24
        /// </summary>
        [XmlEnum("0"),RentaRo_EnumAttribute("24h/24")]
        Continu, // 24h/24
        /// <summary>
        /// _ Jamais
        /// </summary>
        [XmlEnum("1"),RentaRo_EnumAttribute("Jamais")]
        Jamais, // Jamais
        /// <summary>
        /// _ Personnalisee
        /// </summary>
        [XmlEnum("2"),RentaRo_EnumAttribute("Personnalisée")]
        Personnalise, // Personnalisees
    }     
}
