using System;
using System.Xml.Serialization;
using RentaRo;


namespace T5_SOLRIBEX_PacF7
{
    /// <summary>
    /// Données d'émetteur ECS équivalent
    /// </summary>
    class emetteur_ECS
    {
        internal emetteur_ECS()
        {
        }
        /// <summary>
        /// Ratio surfacique du groupe desservie par un émetteur ECS équivalent
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Ratio surfacique du groupe desservie par un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")] 
        internal double Rat_em_e { get; set; }

        /// <summary>
        /// Nb. lgt. du groupe desservie par un émetteur ECS équivalent (pour un logement collectif)
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)", Unit = "-", Min = "1", Max = "+infini")] 
        internal int nb_lgt_gr_em_e { get; set; }

        /// <summary>
        /// Nombre d'unités caractéristiques, en W/an (voir tableau 10)* à considérer (pour le tertiaire)
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Nombre d'unités caractéristiques à considérer (pour le tertiaire)", Unit = "-", Min = "0", Max = "+infini")]
        internal double nu_gr_em_e { get; set; }  


        /// <summary>
        /// Type de calcul du coefficient correctif sur les besoins d'ECS
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Type de calcul du coefficient correctif sur les besoins d'ECS", Unit = "-", Min = "0", Max = "1")] 
        internal int id_corr_em_e { get; set; } 

        /// <summary>
        /// Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")] 
        internal double part_em_e_melangeurs { get; set; }

        /// <summary>
        /// Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        internal double part_em_e_mitigeur_thermo { get; set; }

        /// <summary>
        /// Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        internal double part_em_e_temporisateur { get; set; }

        /// <summary>
        /// Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Unit = "-", Min = "0", Max = "3")]
        internal Eauxgrises.E_Type_Appareil_San app_ecs { get; set; }

        /// <summary>
        /// Coefficient correctif sur les besoins d'ECS équivalent
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Coefficient correctif sur les besoins d'ECS équivalent", Unit = "-", Min = "0", Max = "+infini")] 
        internal double corr_util { get; set; }
    }
}
