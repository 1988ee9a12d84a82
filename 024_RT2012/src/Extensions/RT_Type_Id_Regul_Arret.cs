using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Id_Regul_Arret
    ///  id_regul - Ragulation d'arrêt du générateur
    /// </summary>
    [DataContract]
    public enum RT_Type_Id_Regul_Arret
    {
        /// <summary>
        /// Non-pilotée par la régulation
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Non-pilotée par la régulation")]
        Non_Pilotee = 0,

        /// <summary>
        /// Pilotée par la régulation
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Pilotée par la régulation")]
        Pilotee = 1,

    }
}
