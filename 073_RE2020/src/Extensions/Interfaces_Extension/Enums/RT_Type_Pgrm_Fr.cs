using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// Cooling programming kinds coded 0 to 2, matching codes 0 to 2 of RT_Type_Pgrm_Ch.
    /// </summary>
    [DataContract]
    public enum RT_Type_Pgrm_Fr
    {
        #region Elements_Enumeration

        /// <summary>
        /// Pas d'horloge (fonctionnement permanent)
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Pas d'horloge (fonctionnement permanent)")]
        Sans_Horloge = 0,

        /// <summary>
        /// Horloge à heure fixe
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Horloge à heure fixe")]
        Horloge_Heure_Fixe = 1,

        /// <summary>
        /// Horloge à heure fixe associée à un contrôle d’ambiance
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Horloge à heure fixe associée à un contrôle d’ambiance")]
        Horloge_Heure_Fixe_Avec_Controle_Ambiance = 2

        #endregion Elements_Enumeration
    }

}
