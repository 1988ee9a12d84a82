using System;
using System.Collections.Generic;
using RentaRo;

namespace T5_SELRAREL_ERS
{
    /// <summary>
    /// A zone group: its surfaces, its usage and the hot-water emitters attached to it (the same
    /// class as 076's T5_Eaux_grises.groupe, for this part's Eauxgrises and emetteur_ECS).
    /// </summary>
    public class groupe
    {
        /// <summary>
        /// The list is created here so callers can add emitters without a null check; an empty list
        /// means the group has no emitter.
        /// </summary>
        internal groupe()
        {
            Emetteur_ECS_Collection = new List<emetteur_ECS>();
        }
        /// <summary>
        /// SHAB and SURT are both held; which one applies follows Usage.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Surface SHAB", Unit = "m²", Min = "0", Max = "+infini")]
        internal double SHAB { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012", Unit = "m²", Min = "0", Max = "+infini")]
        internal double SURT { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Type d'usage de la zone", Unit = "-", Min = "1", Max = "+infini")]
        internal Eauxgrises.E_Usage_zone Usage { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Référence pour la collection d'émetteur ECS", Unit = "-", Min = "0", Max = "+infini")]
        internal List<emetteur_ECS> Emetteur_ECS_Collection { get; set; }
    }
}
