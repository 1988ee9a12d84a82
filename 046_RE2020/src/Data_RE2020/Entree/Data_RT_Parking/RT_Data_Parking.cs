/*
 * Holds the input data for one parking area: its size and type, its lighting schedules and power,
 * and its ventilation flows and powers. Most values sit in an explicit private field behind a
 * public property, and a few flags are auto-properties. Each carries RentaRo_Property metadata and
 * DataMember. The two int[] detection schedules are mirrored as strings for XML output through
 * Outils_Data. Several Yes/No flags ask, per their titles, whether to adopt default parameters
 * quoted in those titles rather than the explicit values that follow them.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RentaRo;
using RE2020.Extensions;
using System.ComponentModel;
using System.Xml.Serialization;

namespace RE2020.Data_RE2020.Entree.Data_RT_Parking
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Parking")]
    public class RT_Data_Parking : RT_Data_Objet_Base
    {
        #region Construction / Destruction
        public RT_Data_Parking()
            : base() { }

        ~RT_Data_Parking()
        {
            m_PlagOwe = null;
            m_PlagOse = null;
            m_PlagDse = null;
            m_PlagDwe = null;
            m_NbjO = null;
        }
        #endregion

        #region Public
        #region Propriétés

        #region Paramètres de calcul
        [DataMember]
        [RentaRo_Property(Title = "Nombre d'étages", Value = "0")]
        public int Net
        {
            get { return m_Net; }
            set { m_Net = value; }
        }
        private int m_Net;

        [DataMember]
        [RentaRo_Property(Title = "Nombre total de places de stationnement", Value = "0")]
        public double Npl
        {
            get { return m_Npl; }
            set { m_Npl = value; }
        }
        private double m_Npl;

        /// <summary>
        /// The title maps 0 to an indoor parking and 1 to an outdoor one, matching the declared
        /// default of 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de parking, 0 : parking intérieur, 1 : parking extérieur", Value = "0")]
        public E_Type_Parking Type_Parking
        {
            get { return m_Type_Parking; }
            set { m_Type_Parking = value; }
        }
        private E_Type_Parking m_Type_Parking;

        [DataMember]
        [RentaRo_Property(Title = "Type d'usage", Value = "0")]
        public E_Typologie_Parking Type_Usage
        {
            get { return m_Type_Usage; }
            set { m_Type_Usage = value; }
        }

        private E_Typologie_Parking m_Type_Usage;
        #endregion

        #region Etat 2021
        private int[] m_NbjO;
        private E_Type_Plage_Horaire m_Type_PlagOse;
        private E_Type_Plage_Horaire m_Type_PlagOwe;
        private int[] m_PlagOse;
        private int[] m_PlagOwe;

        /// <summary>
        /// IsParamEclHdDefaut asks whether to keep the default detection-hour setting, which its
        /// title gives as never.
        /// </summary>
        [RentaRo_Group("Eclairage")]
        [DataMember]
        [RentaRo_Property(Title = "Voulez-vous adopter le parametrage des heures de détection de présence par defaut (jamais)?",
        Unit = "", Value = "0")]
        public RT_Oui_Non IsParamEclHdDefaut { get; set; }

        /// <summary>
        /// Type_PlagDse gives the kind of weekday detection schedule; the hours themselves are held
        /// in PlagDse.
        /// </summary>
        [DataMember]
       [RentaRo_Property(Title = "Type de plages horaires de fonctionnement du dispositif d'éclairage en mode détection en semaine", Value = "0")]
        public E_Type_Plage_Horaire Type_PlagDse
        {
            get { return m_Type_PlagDse; }
            set { m_Type_PlagDse = value; }
        }
        private E_Type_Plage_Horaire m_Type_PlagDse;

        /// <summary>
        /// The array holds (opening hour, closing hour) pairs, each hour between 0 and 23, for at
        /// most three ranges, so up to six values. For example, {7, 12, 14, 19} describes two
        /// ranges, 7 to 12 and 14 to 19.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Plages horaires en semaine du lundi au vendredi de fonctionnement du dispositif d'éclairage en mode de détection définies par les couples (heure légale d'ouverture, heure légale de fermeture) pour ce mode. Il y a au maximum 3 plages",
        Value = "", Unit = "heure", Min = "0", Max = "23")]
        [RentaRo_Matrix(IsColored = true)]
        public int[] PlagDse
        {
            get { return m_PlagDse; }
            set { m_PlagDse = value; }
        }
        private int[] m_PlagDse;
        /// <summary>
        /// Each access converts through a new Outils_Data. Because PlagDse carries XmlIgnore, this
        /// string is its only XML form, written under the name PlagDse.
        /// </summary>
        [XmlElement("PlagDse")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string PlagDse_DTO
        {
            get { return new Outils_Data().ConvertIntArrayToString(PlagDse); }
            set { PlagDse = new Outils_Data().ConvertStringToIntArray(value); }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de plages horaires de fonctionnement du dispositif d'éclairage en mode détection le week-end", Value = "0")]
        public E_Type_Plage_Horaire Type_PlagDwe
        {
            get { return m_Type_PlagDwe; }
            set { m_Type_PlagDwe = value; }
        }
        private E_Type_Plage_Horaire m_Type_PlagDwe;

        /// <summary>
        /// Weekend counterpart of PlagDse, with the same pair layout and the same 0 to 23 hour
        /// bounds.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Plages horaires en week-end de fonctionnement du dispositif d'éclairage en mode de détection définies par les couples (heure légale d'ouverture, heure légale de fermeture) pour ce mode. Il y a au maximum 3 plages",
        Unit = "heure", Min = "0", Max = "23", Value = "")]
        [RentaRo_Matrix(IsColored = true)]
        public int[] PlagDwe
        {
            get { return m_PlagDwe; }
            set { m_PlagDwe = value; }
        }
        private int[] m_PlagDwe;
        /// <summary>
        /// String mirror of PlagDwe for XML, converted on each access.
        /// </summary>
        [XmlElement("PlagDwe")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string PlagDwe_DTO
        {
            get { return new Outils_Data().ConvertIntArrayToString(PlagDwe); }
            set { PlagDwe = new Outils_Data().ConvertStringToIntArray(value); }
        }

        /// <summary>
        /// Ex is stored in m_Extinction_Eclairage and, per its title, says whether lighting is
        /// switched off when the parking is closed.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Extinction de l'éclairage si le parking est fermé", Value = "0")]
        public RT_Oui_Non Ex
        {
            get { return m_Extinction_Eclairage; }
            set { m_Extinction_Eclairage = value; }
        }
        private RT_Oui_Non m_Extinction_Eclairage;
        /// <summary>
        /// The title quotes defaults of 8 W per place outdoors and 16 W per place indoors. For 100
        /// indoor places that is 1600 W, which is 1.6 in the kW unit of Pec_ins.
        /// </summary>
        [DataMember]
                [RentaRo_Property(Title = "Voulez-vous adopter le parametrage de la puissance d'eclairage par defaut ( 8W / place en extérieur, 16W / place en intérieur)?",
         Unit = "", Value = "0")]
        public RT_Oui_Non IsParamEclPuisDefaut { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Puissance totale de l'éclairage installée dans le parking", Unit = "kW", Value = "0")]
        public double Pec_ins { get { return m_Pec_ins; } set { m_Pec_ins = value; } }
        private double m_Pec_ins;
        #endregion

        #region Ventilation
        [RentaRo_Group("Ventilation")]
        [DataMember]
        [RentaRo_Property(Title = "Présence ou pas d'une ventilation forcée",
         Unit = "", Value = "0")]
        public RT_Oui_Non Vent { get; set; }
        /// <summary>
        /// The title quotes office or retail defaults of 900 m3/h and 40 W per place at level 2,
        /// and 450 m3/h and 5 W per place at level 1. For 50 places at level 2 that gives 45000
        /// m3/h and 2000 W.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Voulez-vous adopter le parametrage des débits et puissances de ventilation par defaut dans le cas de bureau ou commerce (niveau 2 : 900 m3/h/pl et 40 W/pl; niveau 1 : 450 m3/h/pl et 5W/pl)?",
                  Unit = "", Value = "0")]
        public RT_Oui_Non IsParamVentilationDefaut { get; set; }

        /// <summary>
        /// Dvent1 and Dvent2 are flows for the whole installation in m3/h, not per place, declared
        /// from 0 upwards without limit.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit de ventilation totale première vitesse", Value = "0",
        Unit = "m3/h", Min = "0", Max = "+infini")]
        public double Dvent1
        {
            get { return m_Dvent1; }
            set { m_Dvent1 = value; }
        }
        private double m_Dvent1;

        [DataMember]
        [RentaRo_Property(Title = "Débit de ventilation totale seconde vitesse", Value = "0",
        Unit = "m3/h", Min = "0", Max = "+infini")]
        public double Dvent2
        {
            get { return m_Dvent2; }
            set { m_Dvent2 = value; }
        }
        private double m_Dvent2;

        /// <summary>
        /// Pvent1 and Pvent2 are the active power drawn by all fans together at each speed, in W.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique active appelée par tous les ventilateurs lorsqu'ils fonctionnent à la première vitesse", Value = "0",
        Unit = "W", Min = "0", Max = "+infini")]
        public double Pvent1
        {
            get { return m_Pvent1; }
            set { m_Pvent1 = value; }
        }
        private double m_Pvent1;

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique active appelée par tous les ventilateurs lorsqu'ils fonctionnent à la seconde vitesse", Value = "0",
        Unit = "W", Min = "0", Max = "+infini")]
        public double Pvent2
        {
            get { return m_Pvent2; }
            set { m_Pvent2 = value; }
        }
        private double m_Pvent2;
        /// <summary>
        /// For dwellings, the title quotes a default of 40 W per place, in the same per-place unit
        /// as Pvent600.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Voulez-vous adopter le parametrage de la puissances de ventilation dans le cas d'une habitation par defaut (40 W/place)?",
        Unit = "", Value = "0")]
        public RT_Oui_Non IsParamVentilationHabDefaut { get; set; }
        /// <summary>
        /// Pvent600 is a per-place figure referred to 600 m3/h per vehicle, so 30 places at 20 W
        /// per place stand for 600 W in total.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance active totale de l'installation par nombre de place de parking et à 600 m3/h/véhicule pour les parkings d'habitations",
        Value = "0", Unit = "W/nb place", Min = "0", Max = "+infini")]
        public double Pvent600 { get { return m_Pvent600; } set { m_Pvent600 = value; } }
        private double m_Pvent600;

        /// <summary>
        /// Reg, stored in m_Reg, records whether the ventilation is regulated.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Régulation de la ventilation", Value = "0")]
        public RT_Oui_Non Reg
        {
            get { return m_Reg; }
            set { m_Reg = value; }
        }
        private RT_Oui_Non m_Reg;
        #endregion

        #endregion
        #endregion
    }
}
