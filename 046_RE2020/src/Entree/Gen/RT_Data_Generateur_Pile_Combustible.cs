using System;

using RentaRo;
using System.Xml.Serialization;

using RE2020.Extensions;
using System.ComponentModel; //GroupDescription
using System.Runtime.Serialization;

using RE2020.Extensions.Enums;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// AutoDual publishes every public member as a COM dual interface under this ProgId. Adding,
    /// removing or reordering public members therefore changes the interface seen by early-bound
    /// COM clients.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Pile_Combustible")]
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Combustion))]
    [XmlRoot("Generateur_Pile_Combustible")]
    public class RT_Data_Generateur_Pile_Combustible : RT_Data_Generateur, IRT_Data_Generateur_Instantane, IRT_Data_Generateur
    {
        #region left_properties

        ~RT_Data_Generateur_Pile_Combustible()
        {
        }

        /// <summary>
        /// These three values are fixed by their getters and are carried by neither serializer.
        /// Whatever a file holds, reading them always returns PAC, LIQUIDE and Gaz.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.PAC; } }

        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.LIQUIDE; } }

        [XmlIgnore]
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Gaz; } }

        // Implémentation interface 'IRT_Data_Generateur'
        [XmlIgnore]
        public double Theta_max_av_IGen { get; set; }

        // Variables issus de l'interface
        protected E_Type_Pile m_Type_Pile;

        [DataMember]
        [RentaRo_Property(Title = "Type de pile", Value = "0")]
        public E_Type_Pile Type_Pile
        {
            set { m_Type_Pile = value; }
            get { return m_Type_Pile; }
        }


        /// <summary>
        /// Nombre de générateur(s) split identique(s)
        /// </summary>
        protected int m_Rdim;

        /// <summary>
        /// XmlIgnore keeps the generator count out of XML, so only the data contract carries it. An
        /// instance read from XML keeps whatever Rdim it was constructed with.
        /// </summary>
        [XmlIgnore()]
        [DataMember]
        public override int Rdim { get; set; }

        /// <summary>
        /// indice de priorité de l'Ecs
        /// </summary>
        private int m_Idpriorite_Ecs;

        /// <summary>
        /// Always 1 whatever is stored. The getter ignores the private setter, so neither the
        /// editor nor a file can change the DHW priority.
        /// </summary>
        [XmlIgnore()]
        [DataMember]
        public int Idpriorite_Ecs { get { return 1; } private set { m_Idpriorite_Ecs = value; } }

        /// <summary>
        /// indice de priorité du chauffage
        /// </summary>
        private int m_Idpriorite_Ch;

        /// <summary>
        /// Same rule as the DHW priority: the heating priority is always 1.
        /// </summary>
        [XmlIgnore()]
        [DataMember]
        public int Idpriorite_Ch { get { return 1; } private set { m_Idpriorite_Ch = value; } }

        /// <summary>
        /// Position du générateur ou de son sous-système de production à extérieur/intérieur d’un logement collectif/Dans les volumes chauffés/non chauffés
        /// </summary>
        protected E_Position_Gen m_Id_Pos_Gen;

        [DataMember]
        [RentaRo_Property(Title = "Position du générateur (en volume chauffé ou non)", Value = "0")]
        public E_Position_Gen Id_Pos_Gen
        {
            set { m_Id_Pos_Gen = value; }
            get { return m_Id_Pos_Gen; }
        }

        // CHARGE NOMINALE

        /// <summary>
        /// Statut pile pour les données de rendements nominaux
        /// </summary>
        protected E_Valeur_Certifie_Justifiee_Declaree m_Statut_nom;

        /// <summary>
        /// The nominal set is the measurement at 100 % CHP load and 0 % supplementary load.
        /// </summary>
        [DataMember]
        [RentaRo_Group("Performances à pleine charge dans les conditions nominales de la pile (essai selon EN 50465 100% CHP - 0% Sup)")]
        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_nom
        {
            set { m_Statut_nom = value; }
            get { return m_Statut_nom; }
        }

        /// <summary>
        /// Débit calorifique de la pile à combustible à pleine charge (En kW)
        /// </summary>
        private double m_P_th_nom;

        /// <summary>
        /// Heat input is in kW, while the auxiliary powers and losses further down are in W, so 1.0
        /// kW here matches 1000 W there.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit calorifique à pleine charge de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_nom
        {
            set { m_P_th_nom = value; }
            get { return m_P_th_nom; }
        }

        /// <summary>
        /// Rendement thermique de la pile à combustible à pleine charge sur PCI
        /// </summary>
        private double m_R_th_nom;

        /// <summary>
        /// Efficiencies are in percent on the lower heating value, so the default 40.0 means a
        /// ratio of 0.40. With both defaults the cell converts 80 % of its input, half to heat and
        /// half to electricity.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_nom
        {
            set { m_R_th_nom = value; }
            get { return m_R_th_nom; }
        }

        /// <summary>
        /// Rendement de production electrique à pleine charge basse température de la pile à combustible
        /// </summary>
        private double m_R_elec_nom;

        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_nom
        {
            set { m_R_elec_nom = value; }
            get { return m_R_elec_nom; }
        }

        /// <summary>
        /// Température retour pile lors de la mesure des performances
        /// </summary>
        private double m_T_ret_nom;

        /// <summary>
        /// These are the return and supply temperatures of the test. The defaults give a 30 K rise,
        /// from 30 °C to 60 °C.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température retour pile lors de la mesure des performances", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_nom
        {
            set { m_T_ret_nom = value; }
            get { return m_T_ret_nom; }
        }

        /// <summary>
        /// Température départ pile lors de la mesure des performances
        /// </summary>
        private double m_T_dep_nom;

        [DataMember]
        [RentaRo_Property(Title = "Température départ pile lors de la mesure des performances", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_nom
        {
            set { m_T_dep_nom = value; }
            get { return m_T_dep_nom; }
        }

        /// <summary>
        /// Indique si les performances ont été mesurées à un autre régime
        /// </summary>
        protected RT_Oui_Non m_Is_Perf_Autre_Point;

        /// <summary>
        /// The *_autre fields below form a second measurement set with the same units as the
        /// nominal one. They are stored and serialized whatever this flag holds, and nothing here
        /// clears them when it is No.
        /// </summary>
        [DataMember]
        [RentaRo_Group("Performances mesurées à un autre point de fonctionnement")]
        [RentaRo_Property(Title = "Les performances ont-elles été mesurées à une autre température de fonctionnement ?", Value = "0", Min = "0")]
        public RT_Oui_Non Is_Perf_Autre_Point
        {
            set { m_Is_Perf_Autre_Point = value; }
            get { return m_Is_Perf_Autre_Point; }
        }

        /// <summary>
        /// Statut pour les données de rendements à autre régime
        /// </summary>
        protected E_Valeur_Certifie_Justifiee_Declaree m_Statut_Autre_Point;

        [DataMember]
        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_Autre_Point
        {
            set { m_Statut_Autre_Point = value; }
            get { return m_Statut_Autre_Point; }
        }

        /// <summary>
        /// Débit calorifique de la pile à combustible
        /// </summary>
        private double m_P_th_autre;

        [DataMember]
        [RentaRo_Property(Title = "Débit calorifique de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_autre
        {
            set { m_P_th_autre = value; }
            get { return m_P_th_autre; }
        }

        /// <summary>
        /// Rendement thermique de la pile à combustible sur PCI
        /// </summary>
        private double m_R_th_autre;

        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_autre
        {
            set { m_R_th_autre = value; }
            get { return m_R_th_autre; }
        }

        /// <summary>
        /// Rendement de production electrique à  de la pile à combustible
        /// </summary>
        private double m_R_elec_autre;

        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_autre
        {
            set { m_R_elec_autre = value; }
            get { return m_R_elec_autre; }
        }

        /// <summary>
        /// Température retour en eau de la pile à combustible
        /// </summary>
        private double m_T_ret_autre;

        [DataMember]
        [RentaRo_Property(Title = "Température retour pile", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_autre
        {
            set { m_T_ret_autre = value; }
            get { return m_T_ret_autre; }
        }

        /// <summary>
        /// Température départ en eau de la pile à combustible
        /// </summary>
        private double m_T_dep_autre;

        [DataMember]
        [RentaRo_Property(Title = "Température départ pile", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_autre
        {
            set { m_T_dep_autre = value; }
            get { return m_T_dep_autre; }
        }

        /// <summary>
        /// Statut pour les caractéristiques secondaires de la pile (pertes, puissance électriques absorbées)
        /// </summary>
        protected RT_Valeur_Declaree_Defaut m_Statut_Carac_Secondaires;

        /// <summary>
        /// This status covers the three values that follow: full-load auxiliary power, standby
        /// auxiliary power and the stabilized loss, all in W.
        /// </summary>
        [DataMember]
        [RentaRo_Group("Pertes thermiques en régime stabilisée et puissances électriques absorbées")]
        [RentaRo_Property(Title = "Statut pour les caractéristiques secondaires de la pile (pertes en régime stabilisé, puissances électriques absorbées)", Value = "0", Min = "0")]
        public RT_Valeur_Declaree_Defaut Statut_Carac_Secondaires
        {
            set { m_Statut_Carac_Secondaires = value; }
            get { return m_Statut_Carac_Secondaires; }
        }

        /// <summary>
        /// Puissance électrique des auxiliaires absorbés à pleine charge : pnom, aux
        /// </summary>
        private double m_Pwaux_nom;

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée à pleine charge", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_nom
        {
            set { m_Pwaux_nom = value; }
            get { return m_Pwaux_nom; }
        }

        /// <summary>
        /// Puissance électrique des auxiliaires pp,aux absorbés en mode veille
        /// </summary>
        private double m_Pwaux_0;

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée en mode veille", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_0
        {
            set { m_Pwaux_0 = value; }
            get { return m_Pwaux_0; }
        }

        /// <summary>
        /// Pertes thermiques en régime stabilisée de la pile seule pour une température d'eau de 50°C et température ambiante de 20°C : Pph,p,av,th,criq,gen,0
        /// </summary>
        private double m_Phi_th_stab_30;


        [DataMember]
        [RentaRo_Property(Title = "Pertes thermiques en régime stabilisé de la pile seule pour une température d'eau de 50°C et une température ambiante de 20°C(en W)", Unit = "W", Value = "-1", Min = "0")]
        public double Phi_th_stab_30
        {
            set { m_Phi_th_stab_30 = value; }
            get { return m_Phi_th_stab_30; }
        }

        private double m_p_Qpg;

        /// <summary>
        /// Always 0.5. The getter ignores the private setter, and XmlIgnore keeps it out of XML.
        /// </summary>
        [XmlIgnore()]
        [DataMember]
        public double p_Qpg { get { return 0.5; } private set { m_p_Qpg = value; } }


        #endregion right_properties
    }
}
