using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Gestion_Captage
    /// </summary>
    [DataContract]
    public enum RT_Gestion_Captage
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// "Marche permanente au cours de la saison de fonctionnement",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Marche permanente au cours de la saison de fonctionnement")]
        Marche_permanente_Au_Cours_Saison_Fonctionnement = 1,

        /// <summary>
        /// "Tout ou rien en fonction de la demande en énergie"
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Tout ou rien en fonction de la demande en énergie")]
        Tout_Ou_Rien_Fonction_Demande_Energie = 2,

    }
}
