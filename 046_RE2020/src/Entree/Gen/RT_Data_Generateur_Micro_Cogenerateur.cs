/*
 * Holds the input data for one micro-cogeneration generator and has no logic of its own: every
 * value is an auto-property that callers set and read directly. The class carries attributes for
 * both DataContractSerializer (DataContract, DataMember) and XmlSerializer (XmlRoot). Each
 * property's attributes therefore decide whether it appears in each format. Pveilleuse has no
 * DataMember, so DataContractSerializer leaves it out. XmlSerializer still writes it, because it
 * is public read/write with no XmlIgnore. RentaRo attributes attach a title, a unit and
 * Value/Min/Max strings to each input, and RentaRo_Group appears only on the first property of
 * each block.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

using RE2020.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Gen
{
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Micro_Cogenerateur))]
    [XmlRoot("Micro_Cogenerateur")]
    public class RT_Data_Generateur_Micro_Cogenerateur : RT_Data_Generateur, IRT_Data_Generateur_Instantane, IRT_Data_Generateur
    {
        /// <summary>
        /// Overrides the base generator count. The Value and Min strings are attribute metadata
        /// only, so a new instance holds 0 here until something assigns it.
        /// </summary>
        [RentaRo_Group("Généralités")]
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }

        /// <summary>
        /// The Min, Max and Value strings do not restrict the setter. Any value of the enum type,
        /// including a cast integer outside the declared members, is stored as given.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fonction du générateur", Min = "1", Max = "6", Value = "4")]
        public E_Id_FouGen_Mod11 Id_Fou_Gen { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Combustible du générateur", Min = "0", Max = "5", Value = "0")]
        public E_Combustible Combustible { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type de micro-cogénérateur", Min = "0", Max = "5", Value = "0")]
        public E_TypesCHP TypeCHP { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Indicateur de  micro-cogénérateur à condensation", Min = "0", Max = "1", Value = "0")]
        public RT_Oui_Non Condensation { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Présence d’un appoint intégré de type brûleur", Min = "0", Max = "1", Value = "0")]
        public RT_Oui_Non AppointBruleur { get; set; }

        /// <summary>
        /// First operating point: the CHP runs at 100% and the built-in burner also runs at 100%.
        /// The efficiencies for this point are expressed on PCS, and Max is the text "+infini"
        /// rather than a number.
        /// </summary>
        [RentaRo_Group("Caractéristiques module de cogénération + brûleur intégré à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance thermique nominale à 100% de charge du CHP et de l'appoint intégré", Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double Pth_Chp100_Sup100 { get; set; }

        /// <summary>
        /// The status enums for the two operating points allow 0 to 3, while the single statuses in
        /// the last block allow only 0 or 1.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des données de rendements thermique et de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré", Unit = "-", Min = "0", Max = "3", Value = "0")]
        public E_Statut_chp100sup100 Statut_chp100sup100 { get; set; }


        /// <summary>
        /// Given in kW, unlike the standby losses and standby power further down, which are in W.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré", Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double PwAux_Chp100_Sup100 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré", Min = "0", Max = "+infini", Value = "0")]
        public double Rend_Th_Chp100_Sup100 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré", Min = "0", Max = "+infini", Value = "0")]
        public double Rend_El_Chp100_Sup100 { get; set; }

        /// <summary>
        /// Second operating point: the same quantities as the block above, but with the built-in
        /// burner at 0%, so it describes the cogeneration module alone.
        /// </summary>
        [RentaRo_Group("Caractéristiques module de cogénération seul")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance thermique nominale à 100% de charge du CHP et 0 % de charge de l'appoint intégré", Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double Pth_Chp100_Sup0 { get; set; }


        [DataMember]
        [RentaRo_Property(Title = "Statut des données de rendements thermique et de production électrique sur PCS, et de puissance électriques d’auxiliaires absorbées, à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré", Unit = "-", Min = "0", Max = "3", Value = "0")]
        public E_Statut_chp100sup0 Statut_chp100sup0 { get; set; }



        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré", Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double PwAux_Chp100_Sup0 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCS du générateur à à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré", Min = "0", Max = "+infini", Value = "0")]
        public double Rend_Th_Chp100_Sup0 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré", Min = "0", Max = "+infini", Value = "0")]
        public double Rend_El_Chp100_Sup0 { get; set; }

        /// <summary>
        /// In this block, each status property comes just before the value it qualifies:
        /// Pth_Chpmin, PhiStab and PwAuxVeille.
        /// </summary>
        [RentaRo_Group("Autres caractéristiques")]
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de puissance thermique minimale de fonctionnement stabilisé du générateur CHP", Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Pth_chp_min Statut_Pth_chp_min { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance thermique minimale de fonctionnement stabilisé du générateur CHP", Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double Pth_Chpmin { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de pertes thermiques en régime stabilisé de l’appareil", Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Phi_th_stab_30 Statut_Phi_th_stab_30 { get; set; }

        /// <summary>
        /// Expressed in W, for a 50°C mean water temperature and a 20°C ambient temperature, as its
        /// title states.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes thermiques en régime stabilisé de l’appareil pour une température moyenne d’eau de 50°C et une température ambiante de 20°C", Unit = "W", Min = "0", Max = "+infini", Value = "0")]
        public double PhiStab { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de puissance électrique absorbée en mode veille", Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Pw_aux_veille Statut_Pw_aux_veille { get; set; }

        /// <summary>
        /// Given in W, while the full-load auxiliary powers above are in kW. Adding them together
        /// needs a factor of 1000: for example, 25 W standby becomes 0.025 kW.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires en mode veille", Unit = "W", Min = "0", Max = "+infini", Value = "0")]
        public double PwAuxVeille { get; set; }


        /// <summary>
        /// Pertes thermiques du module de cogénération en mode veille
        /// </summary>
        public double Pveilleuse { get; set; }


    }
}
