using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Calcul_Rouv_Manuel
    /// </summary>
    public enum RT_Type_Calcul_Rouv_Manuel
    {
        /// <summary>
        /// Autre
        /// </summary>
        [XmlEnum("0")]
        Autre = 0,

        /// <summary>
        /// Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire
        /// </summary>
        [XmlEnum("1")]
        Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire = 1,
    }
}
