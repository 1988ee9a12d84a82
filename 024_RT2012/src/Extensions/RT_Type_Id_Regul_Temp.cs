using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Id_Regul_Temp
    ///  id_regul - Régulation de la température d'entrée 
    /// </summary>
    [DataContract]
    public enum RT_Type_Id_Regul_Temp
    {
        /// <summary>
        /// Température constante
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Température constante")]
        Constante = 0,

        /// <summary>
        /// Autres cas
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Autres cas")]
        Autre = 1,
    }
}
