using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Gestion_Pompe_Captage
    /// </summary>
    [DataContract]
    public enum RT_Gestion_Pompe_Captage
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// "Fonctionnement tout ou rien",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Fonctionnement tout ou rien")]
        Fonctionnement_Tout_Rien = 1,

        /// <summary>
        /// "Fonctionnement à vitesse variable"
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Fonctionnement à vitesse variable")]
        Fonctionnement_Vitesse_Variable = 2,

    }
}
