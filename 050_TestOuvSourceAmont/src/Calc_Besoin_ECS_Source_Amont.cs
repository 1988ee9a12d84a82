/*
 * Declares the input records for a domestic hot water need calculation: a group with its floor
 * areas, usage type and list of equivalent hot water emitters. Each emitter carries its served
 * share, dwelling or unit counts, correction settings and the split of needs across tap types. The
 * classes perform no calculation. Every property is tagged with RentaRo_PropertyAttribute, whose
 * title, unit and Min/Max strings describe the expected value, and emetteur_ECS is also mapped to
 * the XML root element emetteur_ECS.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;

// AJOUTER RentaRo.DLL en Référence

namespace Test_Ouv_Source_Amont
{
    // ----------------------------------------------------------------------
    // Emetteurs ECS équivalents
    // ----------------------------------------------------------------------
    [XmlRootAttribute("emetteur_ECS")]
    public class emetteur_ECS
    {
        /// <summary>
        /// Min and Max are strings, so open upper bounds are written as +infini. These attributes
        /// only describe the range: the auto-properties accept any value.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Ratio surfacique du groupe desservie par un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double Rat_em_e { get; set; }
        /// <summary>
        /// The lower bound is 1, not 0, so an equivalent emitter in collective housing is declared
        /// to serve at least one dwelling.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)", Unit = "-", Min = "1", Max = "+infini")]
        public int nb_lgt_gr_em_e { get; set; }
        [RentaRo_PropertyAttribute(Title = "Nombre d'unités caractéristiques à considérer (pour le tertiaire)", Unit = "-", Min = "0", Max = "+infini")]
        public double nu_gr_em_e { get; set; }
        /// <summary>
        /// Integer selector limited to 0 or 1, choosing how the correction coefficient is computed.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Type de calcul du coefficient correctif sur les besoins d'ECS", Unit = "-", Min = "0", Max = "1")]
        public int id_corr_em_e { get; set; }
        /// <summary>
        /// Each of the three share properties is bounded from 0 to 1 on its own. No constraint on
        /// their sum is declared here.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_melangeurs { get; set; }
        [RentaRo_PropertyAttribute(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_mitigeur_thermo { get; set; }
        [RentaRo_PropertyAttribute(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_temporisateur { get; set; }
        [RentaRo_PropertyAttribute(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Unit = "-", Min = "0", Max = "3")]
        public Eauxgrises.E_Type_Appareil_San app_ecs { get; set; }
        [RentaRo_PropertyAttribute(Title = "Coefficient correctif sur les besoins d'ECS équivalent", Unit = "-", Min = "0", Max = "+infini")]
        public double corr_util { get; set; } 
  }
    // ----------------------------------------------------------------------
    // Groupe de l'installation
    // ----------------------------------------------------------------------
    public class groupe
    {
        /// <summary>
        /// Only code in the same assembly can create a group. The constructor starts it with an
        /// empty emitter list, so callers can add emitters without a null check unless the public
        /// setter later replaces the list.
        /// </summary>
        internal groupe () 
        {
            Emetteur_ECS_Collection = new List<emetteur_ECS>();
        }
        [RentaRo_PropertyAttribute(Title = "Surface SHAB", Unit = "m²", Min = "0", Max = "+infini")]
        public double SHAB { get; set; }
        [RentaRo_PropertyAttribute(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012", Unit = "m²", Min = "0", Max = "+infini")]
        public double SURT { get; set; }
        [RentaRo_PropertyAttribute(Title = "Type d'usage de la zone", Unit = "-", Min = "1", Max = "+infini")]
        public Eauxgrises.E_Usage_zone Usage { get; set; }
        [RentaRo_PropertyAttribute(Title = "Référence pour la collection d'émetteur ECS", Unit = "-", Min = "0", Max = "+infini")]
        public List<emetteur_ECS> Emetteur_ECS_Collection { get; set; }
    }
}
