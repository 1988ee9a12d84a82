using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Rafnoc
    /// </summary>
    [DataContract]
    public enum RT_Type_Rafnoc
    {
        /// <summary>
        /// "Pas de fonction de rafraichissement nocturne",
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Pas de fonction de rafraichissement nocturne")]
        Pas_de_Fonction_Rafnoc = 0,

        /// <summary>
        /// "Présence d’une fonction de rafraichissement nocturne en période d’été seulement",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Présence d’une fonction de rafraichissement nocturne en période d’été seulement")]
        Fonction_Rafnoc_Ete_Seulement = 1,

        ///<summary>
        /// "Présence d’une fonction de rafraichissement nocturne toute l'année"
        ///</summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Présence d’une fonction de rafraichissement nocturne toute l'année")]
        Fonction_Rafnoc_Toute_Lannee = 2,
    }
}
