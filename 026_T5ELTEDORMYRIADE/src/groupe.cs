/*
 * Describes one group of premises for the hot-water calculation: its floor areas, its use type and
 * the list of equivalent emitters that serve it.
 */
using RentaRo;
using Eauxgrises;
using T5_ELTEDOR_MYRIADE;
using System;
using System.Collections.Generic;

namespace T5_ELTEDOR_MYRIADE
{
    public class groupe
    {
        /// <summary>
        /// Internal, so only code in this assembly can create a group; the list starts empty, not
        /// null, so emitters can be added at once.
        /// </summary>
        internal groupe() 
        {
            Emetteur_ECS_Collection = new List<emetteur_ECS>();
        }

        [RentaRo_Property(Title = "Surface SHAB", Unit = "m²", Min = "0", Max = "+infini")]
        public double SHAB { get; set; }

        [RentaRo_Property(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012", Unit = "m²", Min = "0", Max = "+infini")]
        public double SURT { get; set; }

        [RentaRo_Property(Title = "Type d'usage de la zone", Unit = "-", Min = "1", Max = "+infini")]
        public E_Usage_zone Usage { get; set; }
        [RentaRo_Property(Title = "Référence pour la collection d'émetteur ECS", Unit = "-", Min = "0", Max = "+infini")]
        public List<emetteur_ECS> Emetteur_ECS_Collection { get; set; }
    }
}
