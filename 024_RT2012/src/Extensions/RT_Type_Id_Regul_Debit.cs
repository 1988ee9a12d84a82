using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Id_Regul_Debit
    ///  id_regul - Régulation du débit d'eau
    /// </summary>
    [DataContract]
    public enum RT_Type_Id_Regul_Debit
    {
        /// <summary>
        /// Débit d'eau constant
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Débit d'eau constant")]
        Constant= 0,

        /// <summary>
        /// Autres cas
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Autres cas")]
        Autre = 1,
    }
}
