using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {
    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen {
        /// <summary>
        /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/summary"/>
        /// </summary>
        Chauffage = 1,
        /// <summary>
        /// No XmlEnum, so XmlSerializer writes member names. Values 1 to 5 recur in Mod3, Mod6 and
        /// Mod11 for the same members.
        /// </summary>
        Refroidissement = 2,
        /// <summary>
        /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/summary"/>
        /// </summary>
        ECS = 3,
        /// <summary>
        /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/summary"/>
        /// </summary>
        Chauffage_et_ECS = 4,
        /// <summary>
        /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/summary"/>
        /// </summary>
        Chauffage_et_Refroidissement = 5,
    }
}
