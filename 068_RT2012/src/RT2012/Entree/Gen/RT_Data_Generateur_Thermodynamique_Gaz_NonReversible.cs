using System;
using System.Xml;
using System.Xml.Serialization;
using System.ComponentModel;
using System.Runtime.InteropServices;

using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Cette classe gère la structure des données pour la description des générateurs thermodynamiques gaz non réversibles
    /// </summary>
    [ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_Gaz_NonReversible")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [XmlRoot("Generateur_Thermodynamique_Gaz_NonReversible")]
    public class RT_Data_Generateur_Thermodynamique_Gaz_NonReversible : RT_Data_Generateur_Thermodynamique
    {
        #region Variables internes
        /// <summary>
        /// Stocke "Le nombre de générateurs identiques"
        /// </summary>
        protected int m_Rdim;

        /// <summary>
        /// Stocke type des services autorisés pour un générateur themodynamique 
        /// </summary>
        protected E_Id_FouGen_Mode7 m_Id_FouGen_Mod;

        /// <summary>
        /// Stocke "Liste des systèmes themodynamiques en fonctionnement chauffage"
        /// </summary>
        private E_Systeme_Thermodynamique_Absorption_Chauffage m_Sys_Thermo_Abso_Ch;

        /// <summary>
        /// Stocke "Liste des systèmes themodynamiques en fonctionnement Refroidissement"
        /// </summary>
        private E_Systeme_Thermodynamique_Absorption_Refroidissement m_Sys_Thermo_Abso_Fr;

        /// <summary>
        /// Stocke "Liste des systèmes themodynamiques en fonctionnement ECS"
        /// </summary>
        private E_Systeme_Thermodynamique_Absorption_Ecs m_Sys_Thermo_Abso_Ecs;

        /// <summary>
        /// Utilisation d’un échangeur eau chaude fumée ?"
        /// </summary>
        private RT_Oui_Non m_Echangeur_Eau_Ch_Fumee;

        /// <summary>
        /// Valeurs déclarées et par défaut du fonctionnement du bruleur
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Bruleur;
        /// <summary>
        /// Stocke "Le mode de fonctionnement du brûleur"
        /// </summary>
        private E_Fonctionnement_Bruleur m_Fonctionnement_Bruleur;
        /// <summary>
        /// Statut Echangeur
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Echangeur;
        /// <summary>
        /// Valeurs des températures aval pour la machine air / eau classique
        /// </summary>
        private E_Temperatures_Aval_Air_Eau_classique m_Theta_Aval_Air_Eau_classique;
        /// <summary>
        /// Stocke "Valeurs des températures amont pour la machine air / eau"
        /// </summary>
        private E_Temperatures_Amont_Air_Exterieur m_Theta_Amont_Air_Eau;
        /// <summary>
        /// Température aval des sondes en HT pour un générateur gaz
        /// </summary>
        private E_Temperatures_Aval_Air_Eau_haute_temperature m_Theta_Aval_Air_Eau_haute_temperature;
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée / eau classique
        /// </summary>
        private E_Temperatures_Aval_Eau_glycolee_Eau_classique m_Theta_Aval_Eau_glycolee_Eau_classique;
        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolée / eau
        /// </summary>
        private E_Temperatures_Amont_Eau_Capteur_Geothermiques m_Theta_Amont_Eau_Glycolee_Eau;
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée / eau haute température
        /// </summary>
        private E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature m_Theta_Aval_Eau_glycolee_Eau_haute_temperature;

        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe / eau
        /// </summary>
        private E_Temperatures_Amont_Eau_Eau m_Theta_Amont_Eau_Eau;

        /// <summary>
        /// Stocke "Température de l'eau aval en mode chauffage"
        /// </summary>
        private E_Temperatures_Aval_Eau_Eau m_Theta_Aval_Eau_Eau;

        /// <summary>
        /// Valeurs des températures aval pour les machines air / eau et eau / eau en mode ECS
        /// </summary>
        private E_Temperatures_Aval_ECS m_Theta_Aval_ECS;



        /// <summary>
        /// Valeurs des températures amont pour la machine air / eau en fonctionnement refroidissement
        /// </summary>
        private E_Temperatures_Amont_Air_Eau m_Theta_Amont_Air_Eau_Fr;
        /// <summary>
        /// Valeurs des températures aval pour la machine air / eau et eau / eau en fonctionnement refroidissement
        /// </summary>
        private E_Temperatures_Aval_Refroidisseur_Eau_Eau m_Theta_Aval_Air_Eau_Fr;
        /// <summary>
        /// Valeurs des températures amont pour la machine eau / eau en fonctionnement refroidissement
        /// </summary>
        private E_Temperatures_Amont_Eau_Tour m_Theta_Amont_Eau_Tour;



        /// <summary>
        /// Matrice des performances
        /// </summary>
        private Double[,] m_GUE;
        /// <summary>
        /// Matrice des puissances absorbées à pleine charge
        /// </summary>
        private Double[,] m_Pabs;
        /// <summary>
        /// Matrice des puissances d’auxiliaires à pleine charge
        /// </summary>
        private Double[,] m_Paux_pc;
        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2).
        /// </summary>
        private Double[,] m_COR;
        // Le statut des données concernant les performances des équipements
        /// <summary>
        /// Statut Données
        /// </summary>
        private E_Existe_Valeur_Certifiee m_Statut_Donnee;
       

        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources
        /// </summary>
        private E_Lim_T m_Lim_Theta;
        /// <summary>
        /// Stocke "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner"
        /// </summary>
        private Double m_Theta_Max_Av;
        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        private Double m_Theta_Min_Am;
        /// <summary>
        /// Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner
        /// </summary>
        private Double m_Theta_Max_Am;
        /// <summary>
        /// Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        private Double m_Theta_Min_Av;


        /// <summary>
        /// Stocke "L'identifiant de la source amont"
        /// </summary>
        private int m_Id_Source_Amont;

        #region Rendement
        /// <summary>
        /// Statut Autres données
        /// </summary>
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Autres_Donnees;
        /// <summary>
        /// Rendement sur PCI de combustion du gaz (en %)
        /// </summary>
        private Double m_Rdt_Comp;
        /// <summary>
        /// Puissances d’auxiliaires à charge nulle
        /// </summary>
        private Double m_Paux0;
        /// <summary>
        /// Pertes_40deg de la machine durant les phases arrêt mesurées pour 40°C d’écart entre la température de machine et la température d’ambiance (volume chauffé/refroidi ou non-chauffé/non-refroidi).
        /// </summary>
        private Double m_Pertes_40deg;
        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        private Double m_LRcontmin;
        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin
        /// </summary>
        private Double m_CCP_LRcontmin;
        #endregion Rendement

        #region Emetteurs
        /// <summary>
        /// Stocke "L'état de paramètrage des émetteurs"
        /// </summary>
        private E_Emetteur m_Typo_Emetteur;
        #endregion Emetteurs
        /// <summary>
        /// Stocke "Types de cycle de machine"
        /// </summary>
        private E_Cycle_Fr m_Cycle_Fr;
        #region Priorité
        /// <summary>
        /// Stocke "L'indice de priorité en chauffage"
        /// </summary>
        private int m_Idpriorite_Ch;
        /// <summary>
        /// Stocke "L'indice de priorité en refroidissement"
        /// </summary>
        private int m_Idpriorite_Fr;
        /// <summary>
        /// Sotcke "L'indice de priorité en Ecs"
        /// </summary>
        private int m_Idpriorite_Ecs;
        #endregion Priorité

        /// <summary>
        /// Stocke "Statut de la valeur pivot de la performance"
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_GUE_Pivot;

        /// <summary>
        /// Stocke "Valeurs déclarées et par défaut du fonctionnement du Paux"
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Paux_Pivot;

        #region Valeur pivot
        /// <summary>
        /// Stocke "GUE pivot"
        /// </summary>
        private double m_Val_GUE;
        /// <summary>
        /// Stocke "Pabs pivot"
        /// </summary>
        private double m_Val_Pabs;
        /// <summary>
        /// Stocke "Paux pivot"
        /// </summary>
        private double m_Val_Paux_pc;
        #endregion Valeur pivot
        #endregion Variables internes
        #region Constructeur / Destructeur
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Gaz_NonReversible()
            : base()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Gaz_NonReversible()
        {
        }
        #endregion Constructeur / Destructeur

        #region Accesseurs / Mutateurs
        #region Variables internes

        #region ...
        /// <summary>
        /// Type des services autorisés pour un générateur themodynamique 
        /// </summary>
        [RentaRo.RentaRo_Group(@"Mode de fonctionnement")]
        [RentaRo.RentaRo_Property(Title = "Type des services autorisés pour un générateur themodynamique", Value = "1")]
        public E_Id_FouGen_Mode7 Id_FouGen_Mod
        {
            // This mode decides which of the three system lists Id_Fl_Amont reads.
            set { this.m_Id_FouGen_Mod = value; }
            get { return this.m_Id_FouGen_Mod; }
        }

        /// <summary>
        /// Stocke "L'indice de priorité en chauffage"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            // The editor requires priority indices of at least 1.
            set { this.m_Idpriorite_Ch = value; }
            get { return this.m_Idpriorite_Ch; }
        }
        /// <summary>
        /// Stocke "L'indice de priorité en refroidissement"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            set { this.m_Idpriorite_Fr = value; }
            get { return this.m_Idpriorite_Fr; }
        }
        /// <summary>
        /// Sotcke "L'indice de priorité en Ecs"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            set { this.m_Idpriorite_Ecs = value; }
            get { return this.m_Idpriorite_Ecs; }
        }

        /// <summary>
        /// Stocke "Le nombre de générateurs identiques"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Overrides the base member; the editor requires at least 1 identical generator.
            set { this.m_Rdim = value; }
            get { return this.m_Rdim; }
        }

        /// <summary>
        /// Stocke "Liste des systèmes themodynamiques en fonctionnement chauffage"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Chauffage Sys_Thermo_Abso_Ch
        {
            // Read by Id_Fl_Amont only when Id_FouGen_Mod is Chauffage.
            set { this.m_Sys_Thermo_Abso_Ch = value; }
            get { return this.m_Sys_Thermo_Abso_Ch; }
        }
        /// <summary>
        /// Stocke "Liste des systèmes themodynamiques en fonctionnement Refroidissement"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Refroidissement Sys_Thermo_Abso_Fr
        {
            // Read by Id_Fl_Amont only when Id_FouGen_Mod is Refroidissement.
            set { this.m_Sys_Thermo_Abso_Fr = value; }
            get { return this.m_Sys_Thermo_Abso_Fr; }
        }
        /// <summary>
        /// Stocke "Liste des systèmes themodynamiques en fonctionnement ECS"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement ECS", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Ecs Sys_Thermo_Abso_Ecs
        {
            // Read by Id_Fl_Amont only when Id_FouGen_Mod is ECS.
            set { this.m_Sys_Thermo_Abso_Ecs = value; }
            get { return this.m_Sys_Thermo_Abso_Ecs; }
        }


        /// <summary>
        ///  Utilisation d’un échangeur eau chaude fumée ?"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee
        {
            set { this.m_Echangeur_Eau_Ch_Fumee = value; }
            get { return this.m_Echangeur_Eau_Ch_Fumee; }
        }
        /// <summary>
        /// Valeurs déclarées et par défaut du fonctionnement du bruleur
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs déclarées et par défaut du fonctionnement du bruleur", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur
        {
            set { this.m_Statut_Bruleur = value; }
            get { return this.m_Statut_Bruleur; }
        }
        /// <summary>
        /// Le mode de fonctionnement du brûleur
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Le mode de fonctionnement du brûleur", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur
        {
            set { this.m_Fonctionnement_Bruleur = value; }
            get { return this.m_Fonctionnement_Bruleur; }
        }
        /// <summary>
        /// Statut Echangeur
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Présence d'un échangeur eau/fumée", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur
        {
            set { this.m_Statut_Echangeur = value; }
            get { return this.m_Statut_Echangeur; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine air / eau classique
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau classique", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_classique Theta_Aval_Air_Eau_classique
        {
            set { this.m_Theta_Aval_Air_Eau_classique = value; }
            get { return this.m_Theta_Aval_Air_Eau_classique; }
        }
        /// <summary>
        /// Stocke "Valeurs des températures amont pour la machine air / eau"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau
        {
            set { this.m_Theta_Amont_Air_Eau = value; }
            get { return this.m_Theta_Amont_Air_Eau; }
        }
        /// <summary>
        /// Température aval des sondes en HT pour un générateur gaz
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_haute_temperature Theta_Aval_Air_Eau_haute_temperature
        {
            set { this.m_Theta_Aval_Air_Eau_haute_temperature = value; }
            get { return this.m_Theta_Aval_Air_Eau_haute_temperature; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée / eau classique
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau classique", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_classique Theta_Aval_Eau_glycolee_Eau_classique
        {
            set { this.m_Theta_Aval_Eau_glycolee_Eau_classique = value; }
            get { return this.m_Theta_Aval_Eau_glycolee_Eau_classique; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolée / eau
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Capteur_Geothermiques Theta_Amont_Eau_Glycolee_Eau
        {
            set { this.m_Theta_Amont_Eau_Glycolee_Eau = value; }
            get { return this.m_Theta_Amont_Eau_Glycolee_Eau; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée / eau haute température
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature Theta_Aval_Eau_glycolee_Eau_haute_temperature
        {
            set { this.m_Theta_Aval_Eau_glycolee_Eau_haute_temperature = value; }
            get { return this.m_Theta_Aval_Eau_glycolee_Eau_haute_temperature; }
        }



        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe / eau
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau
        {
            set { this.m_Theta_Amont_Eau_Eau = value; }
            get { return this.m_Theta_Amont_Eau_Eau; }
        }
        /// <summary>
        /// Stocke "Température de l'eau aval en mode chauffage"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau
        {
            set { this.m_Theta_Aval_Eau_Eau = value; }
            get { return this.m_Theta_Aval_Eau_Eau; }
        }

        /// <summary>
        /// Valeurs des températures aval pour les machines air / eau et eau / eau en mode ECS
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour les machine air / eau et eau / eau en mode ECS", Value = "1")]
        public E_Temperatures_Aval_ECS Theta_Aval_ECS
        {
            set { this.m_Theta_Aval_ECS = value; }
            get { return this.m_Theta_Aval_ECS; }
        }

        #region Refroidissement

        /// <summary>
        /// Valeurs des températures amont pour la machine air / eau en fonctionnement refroidissement
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau Theta_Amont_Air_Eau_Fr
        {
            set { this.m_Theta_Amont_Air_Eau_Fr = value; }
            get { return this.m_Theta_Amont_Air_Eau_Fr; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine air / eau et eau / eau en fonctionnement refroidissement
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau et eau / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Eau_Eau Theta_Aval_Air_Eau_Fr
        {
            set { this.m_Theta_Aval_Air_Eau_Fr = value; }
            get { return this.m_Theta_Aval_Air_Eau_Fr; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau / eau en fonctionnement refroidissement
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Tour Theta_Amont_Eau_Tour
        {
            set { this.m_Theta_Amont_Eau_Tour = value; }
            get { return this.m_Theta_Amont_Eau_Tour; }
        }

        #endregion Refroidissement

        #region Performance
        // Performance
        /// <summary>
        /// Matrice des performances 
        /// </summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = @"Matrice des performances", Value = "0", Min = "0")]
        [RentaRo.RentaRo_Matrix(IsColored = true)]
        public Double[,] GUE
        {
            // Stored by reference, so a caller that keeps the array and changes it afterwards
            // changes this machine's data too.
            set { this.m_GUE = value; }
            get { return this.m_GUE; }
        }

        /// <summary>
        /// Conversion de la matrice RT_Data_Generateur_Thermodynamique_Gaz_NonReversible.GUE pour la sérialisation XML
        /// </summary>
        [XmlElement("GUE")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GUE_DTO
        {
            // The XML file holds the matrix as text under the element name "GUE", while the array
            // property itself carries XmlIgnore because XmlSerializer cannot write a
            // two-dimensional array; renaming the element breaks reading of existing files.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(this.GUE); }
            // Deserialisation goes through this setter, so the parsed array replaces the whole
            // matrix rather than being merged into it.
            set { this.GUE = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }


        // Puissances absorbées à pleine charge
        /// <summary>
        /// Stocke "Matrice des puissances absorbées à pleine charge"
        /// </summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = @"Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo.RentaRo_Matrix(IsColored = true)]
        public Double[,] Pabs
        {
            // Full-load absorbed power in kW, expected to have the same dimensions as GUE since
            // both describe the same temperature grid.
            set { this.m_Pabs = value; }
            get { return this.m_Pabs; }
        }
        /// <summary>
        /// Conversion de la matrice RT_Data_Generateur_Thermodynamique_Gaz_NonReversible.Pabs pour la sérialisation XML
        /// </summary>
        [XmlElement("Pabs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO
        {
            // Same text round-trip as for GUE, under the element name "Pabs".
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(this.Pabs); }
            set { this.Pabs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        // Auxiliaires pour le puisement ou le rejet, ou le stockage, ou la combustion
        /// <summary>
        /// Stocke "Matrice des puissances d’auxiliaires à pleine charge"
        /// </summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = @"Matrice des puissances d’auxiliaires à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo.RentaRo_Matrix(IsColored = true)]
        public Double[,] Paux_pc
        {
            // Full-load auxiliary power in kW, using the same grid as GUE.
            set { this.m_Paux_pc = value; }
            get { return this.m_Paux_pc; }
        }

        /// <summary>
        /// Conversion de la matrice RT_Data_Generateur_Thermodynamique_Gaz_NonReversible.Paux_pc pour la sérialisation XML
        /// </summary>
        [XmlElement("Paux_pc")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_pc_DTO
        {
            // Same text round-trip as for GUE, under the element name "Paux_pc".
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(this.Paux_pc); }
            set { this.Paux_pc = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2).
        /// </summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0",Min ="0", Max="2")]
        [RentaRo.RentaRo_Matrix(IsColored = true)]
        public Double[,] COR
        {
            // One indicator per performance cell, using the same grid as GUE.
            set { this.m_COR = value; }
            get { return this.m_COR; }
        }

        /// <summary>
        /// Conversion de la matrice RT_Data_Generateur_Thermodynamique_Gaz_NonReversible.COR pour la sérialisation XML
        /// </summary>
        [XmlElement("COR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO
        {
            // Same text round-trip as for GUE, under the element name "COR"; cells are meant to
            // hold 0, 1 for certified or 2 for justified, as the editor range 0 to 2 states.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(this.COR); }
            set { this.COR = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Statut de la performance pivot
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot
        {
            set { this.m_Statut_GUE_Pivot = value; }
            get { return this.m_Statut_GUE_Pivot; }
        }
        /// <summary>
        /// Valeur de la performance pivot
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public Double Val_GUE
        {
            // Used as the declared pivot performance when no certified or justified matrix exists;
            // it is read together with Statut_GUE_Pivot, whose value 1 means declared and 2 means
            // default.
            set { this.m_Val_GUE = value; }
            get { return this.m_Val_GUE; }
        }

        /// <summary>
        /// Statut de la puissance électrique pivot
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot
        {
            set { this.m_Statut_Paux_Pivot = value; }
            get { return this.m_Statut_Paux_Pivot; }
        }
        /// <summary>
        /// Valeur de la puissance d'auxiliaire pivot
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_pc
        {
            // Declared pivot auxiliary power in kW, read together with Statut_Paux_Pivot.
            set { this.m_Val_Paux_pc = value; }
            get { return this.m_Val_Paux_pc; }
        }
        /// <summary>
        /// Valeur de la puissance absorbée pivot
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs
        {
            // Declared pivot absorbed power in kW; it has no status field of its own here.
            set { this.m_Val_Pabs = value; }
            get { return this.m_Val_Pabs; }
        }
        #endregion Performance

        #region Lim température
        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources
        /// </summary>
        [RentaRo.RentaRo_Group(@"Températures limites de fonctionnement")]
        [RentaRo.RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "0")]
        public E_Lim_T Lim_Theta
        {
            // Tells whether the four temperature limits below stop the machine.
            set { this.m_Lim_Theta = value; }
            get { return this.m_Lim_Theta; }
        }

        /// <summary>
        /// Stocks "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner"
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0",Min = "0")]
        public double Theta_Max_Av
        {
            // Upper limit on the downstream side; the editor sets its minimum to 0.
            set { m_Theta_Max_Av = value; }
            get { return m_Theta_Max_Av; }
        }
        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [RentaRo.RentaRo_Property(Title="Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value="0")]
        public double Theta_Min_Am
        {
            // Lower limit on the upstream side; it has no editor minimum, so values below zero
            // such as an outdoor air limit of -20 °C are accepted.
            set { m_Theta_Min_Am = value; }
            get { return m_Theta_Min_Am; }
        }
        /// <summary>
        /// Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0",Min = "0")]
        public double Theta_Max_Am
        {
            // Cooling-mode upper limit on the upstream side.
            set { m_Theta_Max_Am = value; }
            get { return m_Theta_Max_Am; }
        }
        /// <summary>
        /// Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [RentaRo.RentaRo_Group(@"Fonctionnement à charge réelle")]
        [RentaRo.RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value="0")]
        public double Theta_Min_Av
        {
            // Cooling-mode lower limit on the downstream side, with no editor minimum.
            set { m_Theta_Min_Av = value; }
            get { return m_Theta_Min_Av; }
        }
        #endregion Lim température

        #region Rendement
        /// <summary>
        /// Statut des autres données
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Statut des autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees
        {
            set { this.m_Statut_Autres_Donnees = value; }
            get { return this.m_Statut_Autres_Donnees; }
        }
        /// <summary>
        /// Rendement sur PCI (en %)
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz (en %)", Value = "0", Min = "0",Max="150")]
        public Double Rdt_Comp
        {
            // A percentage on the lower heating value, with the editor allowing 0 to 150, so 92
            // means 0.92 and not 92 as a plain ratio.
            set { this.m_Rdt_Comp = value; }
            get { return this.m_Rdt_Comp; }
        }
        /// <summary>
        /// Puissances d’auxiliaires à charge nulle
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public Double Paux0
        {
            // Given in W while the matrices are in kW, so 250 W here is 0.25 kW in Paux_pc terms.
            set { this.m_Paux0 = value; }
            get { return this.m_Paux0; }
        }
        /// <summary>
        /// Pertes_40deg de la machine durant les phases arrêt mesurées pour 40°C d’écart entre la température de machine et la température d’ambiance (volume chauffé/refroidi ou non-chauffé/non-refroidi).
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt mesurées pour 40°C d’écart entre la température de machine et la température d’ambiance (volume chauffé/refroidi ou non-chauffé/non-refroidi).", Unit = "W", Value = "0", Min = "0")]
        public Double Pertes_40deg
        {
            // Standby loss in W measured at a 40 °C gap between machine and ambient temperature.
            set { this.m_Pertes_40deg = value; }
            get { return this.m_Pertes_40deg; }
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin
        {
            // A load fraction between 0 and 1; for example 0.3 means continuous running down to 30
            // % of full load.
            set { this.m_LRcontmin = value; }
            get { return this.m_LRcontmin; }
        }
        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value="0", Min="0", Max="2")]
        public double CCP_LRcontmin
        {
            // Performance correction factor applied at the LRcontmin load, with the editor
            // allowing 0 to 2, where 1 leaves performance unchanged.
            set { this.m_CCP_LRcontmin = value; }
            get { return this.m_CCP_LRcontmin; }
        }
        #endregion Rendement

        #region -
        /// <summary>
        /// Stocke "L'identifiant de la source amont"
        /// </summary>
        [RentaRo.RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            // Overrides the base member; the editor fills it from the upstream source list of the
            // project.
            set { this.m_Id_Source_Amont = value; }
            get { return this.m_Id_Source_Amont; }
        }
        #endregion (-)

        /// <summary>
        /// Propriété en lecture seule pour récupérer l'id de la ressource amont
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                // The upstream fluid is derived from the service mode and the system list for that
                // mode only; the system lists of the other two modes are ignored even when set.
                if (this.m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    // Air-to-water machines draw on outside air; water-to-water and
                    // glycol-water-to-water machines, classic or high temperature, all draw on
                    // water.
                    switch (this.m_Sys_Thermo_Abso_Ch)
                    {
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique: return RT_Id_Fl_Amont.Air;
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature: return RT_Id_Fl_Amont.Air;
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau: return RT_Id_Fl_Amont.Eau;
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_classique: return RT_Id_Fl_Amont.Eau;
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature: return RT_Id_Fl_Amont.Eau;
                    }
                }
                if (this.m_Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // The hot-water list has no classic air-to-water or classic glycol variant, so
                    // only these three values map to a fluid.
                    switch (this.m_Sys_Thermo_Abso_Ecs)
                    {
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature: return RT_Id_Fl_Amont.Air;
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau: return RT_Id_Fl_Amont.Eau;
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature: return RT_Id_Fl_Amont.Eau;
                    }
                }
                if (this.m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // Only air-to-water and water-to-water chillers are mapped; any other cooling
                    // system value yields Aucun.
                    switch (this.m_Sys_Thermo_Abso_Fr)
                    {
                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau: return RT_Id_Fl_Amont.Air;
                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau: return RT_Id_Fl_Amont.Eau;
                    }
                }
                // Reached when the mode is none of Chauffage, ECS or Refroidissement, or when the
                // system value of the current mode matches no listed case, so a newly added enum
                // member falls through to Aucun until a case is written for it.
                return RT_Id_Fl_Amont.Sans_objet;

            }
        }

        #region Emetteur
        /// <summary>
        /// Statut Emetteur
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur
        {
            set { this.m_Typo_Emetteur = value; }
            get { return this.m_Typo_Emetteur; }
        }
        #endregion Emetteurs

        #region CycleFr
        /// <summary>
        /// Cycle_Fr
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Types de cycle de machine", Value = "1")]
        public E_Cycle_Fr Cycle_Fr
        {
            set { this.m_Cycle_Fr = value; }
            get { return this.m_Cycle_Fr; }
        }
        #endregion CycleFr



        #region ValeurPrise
        /// <summary>
        /// Statut des données concernant les valeurs de performance
        /// </summary>
        [RentaRo.RentaRo_Group(@"Performances à pleine charge")]
        [RentaRo.RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee
        {
            // Tells whether certified or measured values exist, and so whether the matrices or the
            // pivot values apply.
            get { return m_Statut_Donnee; }
            set { m_Statut_Donnee = value; }
        }
        #endregion ValeurPrise
        #endregion ...
        #endregion Variables internes
        #endregion Accesseurs / Mutateurs class
    }
}
