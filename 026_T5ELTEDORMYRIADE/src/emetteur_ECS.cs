/*
 * Declares the settings of one equivalent hot-water emitter as plain auto-properties: how much of
 * a group it serves, how its hot-water needs are corrected, how those needs split across tap
 * types, and which fixture type it carries.
 */
using Eauxgrises;
using System.Xml.Serialization;
using System;
using RentaRo;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// XML-serialised description of one equivalent hot-water emitter; the RentaRo_Property
    /// ranges document accepted input but nothing here enforces them.
    /// </summary>
    [XmlRoot("emetteur_ECS")]
    public class emetteur_ECS
    {
        /// <summary>
        /// Share of the group's surface that this emitter stands for, declared between 0 and 1.
        /// </summary>
        [RentaRo_Property(Title = "Ratio surfacique du groupe desservie par un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double Rat_em_e { get; set; }
        /// <summary>
        /// Used for collective housing; declared with a minimum of one dwelling, unlike the unit
        /// count below, which may be zero.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)", Unit = "-", Min = "1", Max = "+infini")]
        public int nb_lgt_gr_em_e { get; set; }
        [RentaRo_Property(Title = "Nombre d'unités caractéristiques à considérer (pour le tertiaire)", Unit = "-", Min = "0", Max = "+infini")]
        public double nu_gr_em_e { get; set; }
        /// <summary>
        /// An int that picks the kind of correction; the correction factor itself is held
        /// separately in corr_util.
        /// </summary>
        [RentaRo_Property(Title = "Type de calcul du coefficient correctif sur les besoins d'ECS", Unit = "-", Min = "0", Max = "1")]
        public int id_corr_em_e { get; set; }
        /// <summary>
        /// This share and the next two each split the emitter's hot-water needs by tap type, each
        /// declared between 0 and 1.
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_melangeurs { get; set; }
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_mitigeur_thermo { get; set; }
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_temporisateur { get; set; }
        [RentaRo_Property(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Unit = "-", Min = "0", Max = "3")]
        public E_Type_Appareil_San app_ecs { get; set; }
        [RentaRo_Property(Title = "Coefficient correctif sur les besoins d'ECS équivalent", Unit = "-", Min = "0", Max = "+infini")]
        public double corr_util { get; set; }
    }
}
