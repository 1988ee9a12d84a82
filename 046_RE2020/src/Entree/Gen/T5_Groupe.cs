/*
 * Holds one zone's surfaces (SHAB, SURT), its usage type and the list of hot-water emitters
 * attached to it.
 */
using System;
using System.Collections.Generic;
using RE2020.Extensions;

namespace RE2020.Entree.Gen
{
	internal class T5_Groupe
    {
        /// <summary>
        /// Creates an empty emitter list so callers can add to it without a null check.
        /// </summary>
        internal T5_Groupe()
        {
            Emetteur_ECS_Collection = new List<T5_Emetteur_ECS>();
        }
        #region ATTRIBUTES
        /// <summary>
        /// All four properties are excluded from XML serialization and carry a title, unit and
        /// bounds for the property attribute.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore()]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Surface SHAB", Unit = "m²", Min = "0", Max = "+infini")]
        internal double SHAB { get; set; }
        [System.Xml.Serialization.XmlIgnore()]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2020", Unit = "m²", Min = "0", Max = "+infini")]
        internal double SURT { get; set; }
        [System.Xml.Serialization.XmlIgnore()]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Type d'usage de la zone", Unit = "-", Min = "1", Max = "+infini")]
        internal RT_Usage Usage { get; set; }
        [System.Xml.Serialization.XmlIgnore()]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Référence pour la collection d'émetteur ECS", Unit = "-", Min = "0", Max = "+infini")]
        internal List<T5_Emetteur_ECS> Emetteur_ECS_Collection { get; set; }
        #endregion
    }
}
