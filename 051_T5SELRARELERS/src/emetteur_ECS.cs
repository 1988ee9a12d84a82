/*
 * Holds the input values for one equivalent ECS emitter as a plain XML-serializable record with no
 * logic. Each property carries RentaRo_Property metadata (title, unit, bounds) that other code can
 * read, while the auto-properties themselves accept any value.
 */
using System;
using System.ComponentModel.Composition;
using RentaRo;
using System.Xml.Serialization;

namespace T5_SELRAREL_ERS
{
    /// <summary>
    /// Serialized under the element name emetteur_ECS; XmlSerializer relies on the public
    /// parameterless constructor the class has by default.
    /// </summary>
    [XmlRoot("emetteur_ECS")]
    public class emetteur_ECS
    {
        [RentaRo_Property(Title = "Ratio surfacique du groupe desservie par un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double Rat_em_e
        {
            get;
            set;
        }

        /// <summary>
        /// An integer, unlike nu_gr_em_e, and its metadata lower bound is 1 rather than 0.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)", Unit = "-", Min = "1", Max = "+infini")]
        public int nb_lgt_gr_em_e
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Nombre d'unités caractéristiques à considérer (pour le tertiaire)", Unit = "-", Min = "0", Max = "+infini")]
        public double nu_gr_em_e
        {
            get;
            set;
        }

        /// <summary>
        /// Declared range 0 to 1, so the value works as a two-way choice.
        /// </summary>
        [RentaRo_Property(Title = "Type de calcul du coefficient correctif sur les besoins d'ECS", Unit = "-", Min = "0", Max = "1")]
        public int id_corr_em_e
        {
            get;
            set;
        }

        /// <summary>
        /// This share and the next two each run from 0 to 1 per their metadata.
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_melangeurs
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_mitigeur_thermo
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double part_em_e_temporisateur
        {
            get;
            set;
        }

        /// <summary>
        /// Bounded 0 to 3 in the metadata, though typed as Eauxgrises.E_Type_Appareil_San.
        /// </summary>
        [RentaRo_Property(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Unit = "-", Min = "0", Max = "3")]
        public Eauxgrises.E_Type_Appareil_San app_ecs
        {
            get;
            set;
        }
        
        /// <summary>
        /// No upper bound; the metadata only requires a value of at least 0.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient correctif sur les besoins d'ECS équivalent", Unit = "-", Min = "0", Max = "+infini")]
        public double corr_util
        {
            get;
            set;
        }


    }
}
