using System;
using System.Collections.Generic;
using RentaRo;

using System.Xml.Serialization;

namespace T5_SOLRIBEX_PacF7
{
    internal class emetteur_ECS
    {
        internal int id_corr_em_e {get;set;}
        internal Eauxgrises.E_Type_Appareil_San app_ecs { get; set; }
        internal int nb_lgt_gr_em_e { get; set; }
        internal Double nu_gr_em_e { get; set; }
        internal Double corr_util { get; set; }
        internal Double part_em_e_melangeurs { get; set; }
        internal Double part_em_e_mitigeur_thermo { get; set; }
        internal Double part_em_e_temporisateur { get; set; }
        internal Double Rat_em_e { get; set; }
        internal Double Vs_85_em_e { get; set; }
        internal Double Ve_85_em_e { get; set; }
        //und : unidée de distribution
        //st : statistique
        //ou : observé
        //ev : évènement

        /// <summary>
        /// note : <b>Rat_und_em_e </b> : Ratio retenu, par unité de distribution, pour caractériser les besoins de puisage en eau chaude sanitaire, calorifugée après mélangeur le cas échéant
        /// </summary>
        internal double Rat_und_em_e { get; set; }

        /// <summary>
        /// note : <b>Ve_85_und_em_e  </b> : Volume statistique d’eau chaude sanitaire calorifugée après mélangeur dans l’unité de distribution étudiée pour chaque émetteur e
        /// </summary>
        internal double Ve_85_und_em_e { get; set; }

        /// <summary>
        /// note : <b>Qp_st_ger_em_e</b>  : puissance statistique d’ECS par puits perdu des réseaux de. distribution calorifugés pour chaque émetteur  e
        /// </summary>
        internal double Qp_st_ger_em_e { get; set; }

        
        /// <summary>
        /// note : <b>Qp_st_glob_em_e   </b> : puissance statistique d’ECS par puits perdu globale pour chaque émetteur  e
        /// </summary>
        internal double Qp_st_glob_em_e
        { get; set; }
        /// <summary>
        /// note :<b>Qp_ech_glob_em_e   </b> :puissance des échangeurs de régulation pour chaque émetteur e, en W.
        /// </summary>
        internal double Qp_ech_glob_em_e
        { get; set; }

        /// <summary>
        ///  note :<b>Qp_ech_tank_em_e  </b> : puissance des échangeurs de régulation de capacité de puisage ajustée pour chaque émetteur e, en W.

        /// </summary>

        internal double Qp_ech_tank_em_e
        { get; set; }
    };

    internal partial class Eauxgrises  //exploiter pour la branche de drain
    {
        /// <summary>
        /// Not serialized directly; it travels through the ECS_EG matrix instead.
        /// </summary>
        [XmlIgnore]
        internal List<groupe> Groupe_Collection { get; set; }

        internal Eauxgrises()
        {
            Groupe_Collection = new List<groupe>();
        }
        internal enum E_Usage_zone
        {
            /// <summary>
            /// Each member carries NumberProvider with its own integer; the matrix stores that
            /// integer, so values must not be renumbered.
            /// </summary>
            [NumberProvider(Value = 0)]
            /// <summary>
            /// Usage Résidentiel
            /// </summary>
            R = 0,
            [NumberProvider(Value = 1)]
            /// <summary>
            /// Usage Non résidentiel
            /// </summary>
            T = 1,
            [NumberProvider(Value = 2)]
            default5 = 2,
            [NumberProvider(Value = 3)]
            default6 = 3,
            [NumberProvider(Value = 4)]
            default7 = 4,
            [NumberProvider(Value = 5)]
            default8 = 5,
            [NumberProvider(Value = 6)]
            default9 = 6,
            [NumberProvider(Value = 7)]
            default10 = 7,
            [NumberProvider(Value = 8)]
            default11 = 8,
            [NumberProvider(Value = 9)]
            default12 = 9,
            [NumberProvider(Value = 10)]
            default13 = 10,
            [NumberProvider(Value = 11)]
            default14 = 11,
            [NumberProvider(Value = 12)]
            default15 = 12,
            [NumberProvider(Value = 13)]
            default16 = 13,
            [NumberProvider(Value = 14)]
            default17 = 14,
            [NumberProvider(Value = 15)]
            default18 = 15
        }
       
        /// <summary>
        /// Cast directly from matrix column 8 of each emitter block; keep values stable.
        /// </summary>
        internal enum E_Type_Appareil_San
        {
            [NumberProvider(Value = 0)]
            /// <summary>
            /// pas d'appareil sanitaire
            /// </summary>
            NaANTL = 0,
            [NumberProvider(Value = 1)]
            /// <summary>
            /// Baignoire
            /// </summary>
            BINTL = 1,
            [NumberProvider(Value = 2)]
            /// <summary>
            /// Bidet
            /// </summary>
             DNTL = 2,
            [NumberProvider(Value = 3)]
            /// <summary>
            /// Douche
            /// </summary>
             ANT = 3,
            [NumberProvider(Value = 4)]
            default5 = 4,
            [NumberProvider(Value = 5)]
            default6 = 5,
            [NumberProvider(Value = 6)]
            default7 = 6,
            [NumberProvider(Value = 7)]
            default8 = 7,
            [NumberProvider(Value = 8)]
            default9 = 8,
            [NumberProvider(Value = 9)]
            default10 = 9,
            [NumberProvider(Value = 10)]
            default11 = 10,
            [NumberProvider(Value = 11)]
            default12 = 11,
            [NumberProvider(Value = 12)]
            default13 = 12
        }

    }

}
