using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// Heating programming kinds coded 0 to 3. Only heating has the optimiser code 3.
    /// </summary>
    [DataContract]
    public enum RT_Type_Pgrm_Ch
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
        Horloge_Heure_Fixe_Avec_Controle_Ambiance = 2,
        /// <summary>
        /// Optimiseur
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Optimiseur")]
        Optimiseur = 3

        #endregion Elements_Enumeration
    }

}
