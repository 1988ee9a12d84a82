using RE2020.GARTARADecoration;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Classe de génération des données des équipements générateurs selon RT2012.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Combustion))]
    [XmlRoot("Generateur_Pile_Combustible")]
    public class RT_Data_Generateur_Pile_Combustible : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        #region Definition des variables privees
        /// <summary>
        /// Type de pile
        /// </summary>
        protected E_Type_Pile m_Type_Pile;
        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        protected int m_Rdim = new int();
        /// <summary>
        /// Indice de priorité en eau chaude sanitaire
        /// </summary>
        private int m_Idpriorite_Ecs = new int();
        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        private int m_Idpriorite_Ch = new int();
        /// <summary>
        /// Position du générateur
        /// </summary>
        protected E_Position_Gen m_Id_Pos_Gen = new E_Position_Gen();
        /// <summary>
        /// Statut pour les performances nominales de la pile à combustible
        /// </summary>
        protected E_Valeur_Certifie_Justifiee_Declaree m_Statut_nom = new E_Valeur_Certifie_Justifiee_Declaree();
        /// <summary>
        /// Débit calorifique de la pile à combustible
        /// </summary>
        private double m_P_th_nom = new double();
        /// <summary>
        /// Rendement thermique sur PCI de la pile à combustible
        /// (entre 0 et 100)
        /// </summary>
        private double m_R_th_nom = new double();
        /// <summary>
        /// Rendement de production électrique sur PCI de la pile à combustible
        /// (entre 0 et 100)
        /// </summary>
        private double m_R_elec_nom = new double();
        /// <summary>
        /// Température retour pile
        /// </summary>
        private double m_T_ret_nom = new double();
        /// <summary>
        /// Température départ pile
        /// </summary>
        private double m_T_dep_nom = new double();
        /// <summary>
        /// Les performances ont-elles été mesurées à une autre température de fonctionnement ?
        /// </summary>
        protected RT_Oui_Non m_Is_Perf_Autre_Point;
        /// <summary>
        /// Statut pour les performances à un autre point de fonctionnement
        /// </summary>
        protected E_Valeur_Certifie_Justifiee_Declaree m_Statut_Autre_Point;
        /// <summary>
        /// Débit calorifique de la pile à combustible
        /// </summary>
        private double m_P_th_autre;
        /// <summary>
        /// Rendement thermique sur PCI de la pile à combustible
        /// (entre 0 et 100)
        /// </summary>
        private double m_R_th_autre;
        /// <summary>
        /// Rendement de production électrique sur PCI de la pile à combustible
        /// (entre 0 et 100)
        /// </summary>
        private double m_R_elec_autre;
        /// <summary>
        /// Température retour pile
        /// </summary>
        private double m_T_ret_autre;
        /// <summary>
        /// Température départ pile
        /// </summary>
        private double m_T_dep_autre;
        /// <summary>
        /// Statut pour les caractéristiques secondaires de la pile (pertes en régime stabilisé, puissances électriques absorbées)
        /// </summary>
        protected RT_Valeur_Declaree_Defaut m_Statut_Carac_Secondaires = new RT_Valeur_Declaree_Defaut();
        /// <summary>
        /// Puissance électrique des auxiliaires absorbée à pleine charge (>= 0)
        /// </summary>
        private double m_Pwaux_nom = new double();
        /// <summary>
        /// Puissance électrique des auxiliaires absorbée en mode veille
        /// </summary>
        private double m_Pwaux_0 = new double();
        /// <summary>
        /// Valeur à l'essai selon la norme EN 50465 !!! Pertes thermiques en régime stabilisée de la pile seule et test EN 50 465 pour une température moyen d’eau de +50°C et une température ambiante de +20°C (perte de la pile seule 0% de CHP et Sup)
        /// </summary>
        private double m_Phi_th_stab_30 = new double();
        /// <summary>
        /// Caractéristique de la pile seule
        /// </summary>
        private double m_p_Qpg;
        #endregion

        #region Constructeurs et destructeurs
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Generateur_Pile_Combustible()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Generateur_Pile_Combustible()
        {
        }
        #endregion

        #region Definition des variables publiques / protegees

        /// <summary>
        /// Saison de fonctionnement du générateur pour l'ECS
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Saison de fonctionnement du générateur pour l'ECS", Value = "1")]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        /// <summary>
        /// Fonction du générateur (=4, 
        /// 4 - Eau chaude sanitaire et chauffage)
        /// Identifiant de la fonction du générateur :
        /// 1 - Eau chaude sanitaire uniquement
        /// 2 - Eau chaude sanitaire et chauffage sans priorité sur les deux fonctions (donc sans ballon tampon)
        /// 3 - Eau chaude sanitaire et chauffage avec l’ECS en mode prioritaire
        /// 4 - Eau chaude sanitaire et chauffage avec le chauffage en mode 
        /// 5 - Eau chaude sanitaire et chauffage en période de chauffe et eau chaude sanitaire en période hors chauffe
        /// 6 - Chauffage seul. 
        /// (A noter que les utilisateurs sont autorisés à saisir des valeurs 2, 3, 4 et 6 
        /// pour des couples F_GEN_CH_SEUL, F_GEN_ECS_SEUL et F_GEN_IMP s’ils ont des raisons 
        /// de croire en la faisabilité technique et commerciale)
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Fixed to heating plus hot water and read-only. It is ignored by XML, so no input can
            // select the other functions listed above.
            get {return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;}
        }

        /// <summary>
        /// Type de pile
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de pile", Value = "0")]
        public E_Type_Pile Type_Pile
        {
            get { return m_Type_Pile; }
            set { m_Type_Pile = value; }
        }
        /// <summary>
		/// Fluide délivré par le générateur
		/// (= 2 - Eau)
		/// </summary>
		[XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            // Always water; it has no setter and is not written to XML.
            get {return E_Id_Fluide.Eau;}
        }

        /// <summary>
        /// Energie utilisée par le générateur
        /// (= 1 - Gaz)
        /// </summary>
        [XmlIgnore]
        public E_Id_En_Gen Id_En_Gen
        {
            // Always gas, whatever Type_Pile holds; not written to XML.
            get { return E_Id_En_Gen.Gaz; }
        }

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [XmlIgnore]
        [DataMember]
        public override int Rdim { get; set; }


        /// <summary>
        /// Indice de priorité en eau chaude sanitaire
        /// (= 1)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        public int Idpriorite_Ecs
        {
            // Always 1; m_Idpriorite_Ecs is not read here, so whatever that field holds has no
            // effect through this property.
            get { return 1; }
            private set { m_Idpriorite_Ecs = value; }
        }
        /// <summary>
        /// Indice de priorité en chauffage
        /// (= 1)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        public int Idpriorite_Ch
        {
            // Always 1; m_Idpriorite_Ch is likewise not read here.
            get { return 1; }
            private set { m_Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Not saved in XML and, having no DataMember, not in the data contract either. It only
        /// holds a value set while the object is in use.
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen { get; set; }

        /// <summary>
        /// Position du générateur (en volume chauffé ou non)
        /// 1 - Dans un volume chauffé
        /// 2 - Dans un volume non chauffé
        /// 3 - En volume extérieur
        /// 4 - Enterré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Position du générateur (en volume chauffé ou non)", Value = "0")]
        public E_Position_Gen Id_Pos_Gen
        {
            // The field starts at the enum's zero value, matching the data-entry default of 0.
            get { return m_Id_Pos_Gen; }
            set { m_Id_Pos_Gen = value; }
        }

        /// <summary>
        /// Statut pour les performances nominales de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Group("Performances à pleine charge dans les conditions nominales de la pile (essai selon EN 50465 100% CHP - 0% Sup)")]
        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_nom
        {
            // Status of the nominal-point values below. The data-entry default is 2, while a new
            // instance holds the enum's zero value until set.
            get { return m_Statut_nom; }
            set { m_Statut_nom = value; }
        }
        /// <summary>
        /// Débit calorifique de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit calorifique à pleine charge de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_nom
        {
            // Heat input in kW, read with the two efficiencies below. For example, 1.0 kW at 40 %
            // thermal and 40 % electrical gives 0.4 kW of heat and 0.4 kW of electricity.
            get { return m_P_th_nom; }
            // The setters here store values unchecked; Min and Max are only declared in the
            // attributes.
            set { m_P_th_nom = value; }
        }
        /// <summary>
        /// Rendement thermique sur PCI de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_nom
        {
            // A percentage from 0 to 100 on PCI, not a fraction. Only Min is declared in the
            // attribute, so a value above 100 is not blocked by it.
            get { return m_R_th_nom; }
            set { m_R_th_nom = value; }
        }
        /// <summary>
        /// Rendement de production électrique sur PCI de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_nom
        {
            // Same 0–100 percentage scale on PCI as R_th_nom.
            get { return m_R_elec_nom; }
            set { m_R_elec_nom = value; }
        }
        /// <summary>
        /// Température retour pile
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température retour pile lors de la mesure des performances", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_nom
        {
            // Return and flow temperatures give the test conditions of the nominal values. The
            // defaults of 30 and 60 °C mean a 30 K rise across the stack.
            get { return m_T_ret_nom; }
            set { m_T_ret_nom = value; }
        }
        /// <summary>
        /// Température départ pile
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température départ pile lors de la mesure des performances", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_nom
        {
            get { return m_T_dep_nom; }
            set { m_T_dep_nom = value; }
        }
        /// <summary>
        /// Les performances ont-elles été mesurées à une autre température de fonctionnement ?
        /// (non ou dernier point du test EN50465 de puissance minimale)
        /// 1 - Oui
        /// 2 - Non
        /// </summary>
        [DataMember]
        [RentaRo_Group("Performances mesurées à un autre point de fonctionnement")]
        [RentaRo_Property(Title = "Les performances ont-elles été mesurées à une autre température de fonctionnement ?", Value = "0", Min = "0")]
        public RT_Oui_Non Is_Perf_Autre_Point
        {
            // Opens the second-point group. The _autre values that follow describe that other
            // measurement point and mirror the nominal set field for field.
            get { return m_Is_Perf_Autre_Point; }
            set { m_Is_Perf_Autre_Point = value; }
        }

        /// <summary>
        /// Statut pour les performances à un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_Autre_Point
        {
            // Same enum as Statut_nom but a separate value, so each measurement point carries its
            // own status.
            get { return m_Statut_Autre_Point; }
            set { m_Statut_Autre_Point = value; }
        }
        /// <summary>
        /// Débit calorifique de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit calorifique de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_autre
        {
            // Heat input in kW at the other point, on the same scale as P_th_nom.
            get { return m_P_th_autre; }
            set { m_P_th_autre = value; }
        }
        /// <summary>
        /// Rendement thermique sur PCI de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_autre
        {
            // A percentage from 0 to 100, like R_th_nom.
            get { return m_R_th_autre; }
            set { m_R_th_autre = value; }
        }
        /// <summary>
        /// Rendement de production électrique sur PCI de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_autre
        {
            // A percentage from 0 to 100, like R_elec_nom.
            get { return m_R_elec_autre; }
            set { m_R_elec_autre = value; }
        }
        /// <summary>
        /// Température retour pile
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température retour pile", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_autre
        {
            get { return m_T_ret_autre; }
            set { m_T_ret_autre = value; }
        }
        /// <summary>
        /// Température départ pile
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température départ pile", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_autre
        {
            get { return m_T_dep_autre; }
            set { m_T_dep_autre = value; }
        }
        /// <summary>
        /// Statut pour les caractéristiques secondaires de la pile (pertes en régime stabilisé, puissances électriques absorbées)
        /// </summary>
        [DataMember]
        [RentaRo_Group("Pertes thermiques en régime stabilisée et puissances électriques absorbées")]
        [RentaRo_Property(Title = "Statut pour les caractéristiques secondaires de la pile (pertes en régime stabilisé, puissances électriques absorbées)", Value = "0", Min = "0")]
        public RT_Valeur_Declaree_Defaut Statut_Carac_Secondaires
        {
            // Status covering the three values below: Pwaux_nom, Pwaux_0 and Phi_th_stab_30.
            get { return m_Statut_Carac_Secondaires; }
            set { m_Statut_Carac_Secondaires = value; }
        }
        /// <summary>
        /// Puissance électrique des auxiliaires absorbée à pleine charge
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée à pleine charge", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_nom
        {
            // Watts, whereas P_th_nom is in kW: 50 W is 0.05 kW.
            get { return m_Pwaux_nom; }
            set { m_Pwaux_nom = value; }
        }
        /// <summary>
        /// Puissance électrique des auxiliaires absorbée en mode veille
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée en mode veille", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_0
        {
            // Standby power in watts, the same unit as Pwaux_nom.
            get { return m_Pwaux_0; }
            set { m_Pwaux_0 = value; }
        }
        /// <summary>
        /// Valeur à l'essai selon la norme EN 50465 !!! Pertes thermiques en régime stabilisée de la pile seule et test EN 50 465 pour une température moyen d’eau de +50°C et une température ambiante de +20°C (perte de la pile seule 0% de CHP et Sup)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes thermiques en régime stabilisé de la pile seule pour une température d'eau de 50°C et une température ambiante de 20°C(en W)", Unit = "W", Value = "-1", Min = "0")]
        public double Phi_th_stab_30
        {
            // Watts, measured with a 50 °C mean water temperature and 20 °C ambient, a 30 K gap.
            get { return m_Phi_th_stab_30; }
            set { m_Phi_th_stab_30 = value; }
        }
        /// <summary>
        /// Caractéristique de la pile seule
        /// </summary>
        [XmlIgnore]
        [DataMember]
        public double p_Qpg
        {
            // Always 0.5; m_p_Qpg is not read by this getter, and the property is left out of XML.
            get { return 0.5; }
            private set { m_p_Qpg = value; }
        }
        #endregion
    }
}
