using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020 {

    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_Saisonnier_ECS" path="/info/example"/>
    /// </summary>
    [DataContract]
    public enum E_Id_Saisonnier_ECS {
        /// <summary>
        /// <inheritdoc cref="RE2020.E_Id_Saisonnier_ECS" path="/info/summary"/>
        /// </summary>
        [XmlEnum("1")] Annuel = 1,
        /// <summary>
        /// <inheritdoc cref="RE2020.E_Id_Saisonnier_ECS" path="/info/summary"/>
        /// </summary>
        [XmlEnum("2")] Hivernal = 2,
        /// <summary>
        /// <inheritdoc cref="RE2020.E_Id_Saisonnier_ECS" path="/info/summary"/>
        /// </summary>
        [XmlEnum("3")] Estival = 3
    }
}
