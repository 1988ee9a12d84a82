using System;
using System.Collections.Generic;
using RentaRo;

using System.Xml.Serialization;

namespace T5_SOLRIBEX_PacF7
{
    /// <summary>
    /// Groupe d'émetteurs d'ECS connectés au ballon d'eaux grises
    /// </summary>
    internal class groupe
    {

        /// <summary>
        /// The emitter list is created here so the matrix conversion can add to it without a null
        /// check.
        /// </summary>
        internal groupe()  
        {

            Emetteur_ECS_Collection = new List<emetteur_ECS>();
        }

        /// <summary>
        /// Surface habitable de la maison individuelle
        /// </summary>
        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Surface SHAB", Unit = "m²", Min = "0", Max = "+infini")]
        internal double SHAB { get; set; }

        /// <summary>
        /// Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012
        /// </summary>
        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012", Unit = "m²", Min = "0", Max = "+infini")]
        internal double SURT { get; set; }

        /// <summary>
        /// Type d'usage de la zone
        /// </summary>
        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Type d'usage de la zone", Unit = "-", Min = "1", Max = "+infini")]
        internal Eauxgrises.E_Usage_zone Usage { get; set; }

        /// <summary>
        /// Filled only through the ECS_EG matrix conversion, eight columns per emitter.
        /// </summary>
        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Référence pour la collection d'émetteur ECS", Unit = "-", Min = "0", Max = "+infini")]
        internal List<emetteur_ECS> Emetteur_ECS_Collection { get; set; }
    }
}
