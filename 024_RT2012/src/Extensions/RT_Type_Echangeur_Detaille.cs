using System;
using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Echangeur_Detaille
    ///  Heat exchanger
    ///  392 : Type de l’échangeur détaillé
    /// </summary>
    [DataContract]
    public enum RT_Type_Echangeur_Detaille
    {
        /// <summary>
        /// Echangeur de type écoulements à contre courant
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Echangeur de type écoulements à contre courant")]
        Ecoulements_A_Contre_Courant = 0,

        /// <summary>
        /// Echangeur de type écoulements à courants parallèles
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Echangeur de type écoulements à courants parallèles")]
        Ecoulements_A_Courants_Paralleles = 1,

        /// <summary>
        /// Echangeur de type écoulements à courants croisés avec les deux fluides brassés
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Echangeur de type écoulements à courants croisés avec les deux fluides brassés")]
        Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses = 2,

        /// <summary>
        /// Echangeurs individuels d'une ventilation double flux (plug-in BRAROTO_VMC_Double_Flux_Ech_Indiv)
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("Echangeurs double flux individuels")]
        Ech_Double_Flux_Indiv = 3,



    }
}
