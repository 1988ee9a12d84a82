/*
 * Holds the settings of one equivalent domestic hot water emitter as plain auto-properties with no
 * logic of their own; each carries a RentaRo attribute giving its title, unit and declared range,
 * and groupe gathers these objects in its Emetteur_ECS_Collection list.
 */
using System;
using RentaRo;

namespace T5_Eaux_grises
{
    public class emetteur_ECS
    {
        /// <summary>
        /// A public parameterless constructor, which XmlSerializer needs to create the type; every
        /// property starts at its default of zero.
        /// </summary>
        public emetteur_ECS() { }

        /// <summary>
        /// XmlIgnore makes XmlSerializer skip this property and every other one here except
        /// Is_LL_LV, so their values are neither written to nor read from XML.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Ratio surfacique du groupe desservie par un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public Double Rat_em_e { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)", Unit = "-", Min = "1", Max = "+infini")]
        public int nb_lgt_gr_em_e { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Nombre d'unités caractéristiques à considérer (pour le tertiaire)", Unit = "-", Min = "0", Max = "+infini")]
        public double nu_gr_em_e { get; set; }
        /// <summary>
        /// Integer code with a declared range of 0 to 1.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Type de calcul du coefficient correctif sur les besoins d'ECS", Unit = "-", Min = "0", Max = "1")]
        public int id_corr_em_e { get; set; }
        /// <summary>
        /// The three part_ properties are fractions with a declared range of 0 to 1.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_melangeurs { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_mitigeur_thermo { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_temporisateur { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Unit = "-", Min = "0", Max = "3")]
        public Eauxgrises.E_Type_Appareil_San app_ecs { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Coefficient correctif sur les besoins d'ECS équivalent", Unit = "-", Min = "0", Max = "+infini")]
        public double corr_util { get; set; }
        /// <summary>
        /// This is the only property without XmlIgnore, so it is the only one XmlSerializer writes
        /// and reads; it is an int flag with a declared range of 0 to 1.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Présence ou non de Lave-vaisselle/Lave-linge", Unit = "-", Min = "0", Max = "1")]
        public int Is_LL_LV { get; set; }

    }
}
