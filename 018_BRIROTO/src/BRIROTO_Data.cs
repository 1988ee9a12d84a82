using System;
using System.Collections.Generic;
using RT2012.Extensions;
using System.ComponentModel.Composition;
using RT2012.Extensions.Production_Stockage;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions.PlugOut;


namespace BRIROTO
{
    /// <summary>
    /// Exported through MEF as a production-storage extension, so the host finds it by the
    /// IData_Production_Stockage_Extension contract.
    /// </summary>
    [Export(typeof(IData_Production_Stockage_Extension))]
    [XmlRootAttribute("BRIROTO")]
    public class BRIROTO_Data : IData_Production_Stockage_Extension
    {
        #region Enum
        public enum E_Gestion_ThermostatBallon
        {
            /// <summary>
            /// XmlEnum values are the stored text, so these digits, not the member names, must stay
            /// stable for saved files to load.
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Chauffage permanent")]
            Chauffage_Permanent,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : Chauffage de nuit ")]
            Chauffage_De_Nuit 
        }

        /// <summary>
        /// 0- Sans objet 1-Valeur certifiée ou mesurée 2-Aucune valeur de performance certifiée ou mesurée
        /// </summary>
        public enum E_Ex_Valeur_Certifiee
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet ")]         
            sans_objet,
            [XmlEnum("1")]
            [RentaRo_Enum("Valeur de performance certifiée ou mesurée")]
            Val_Perf_Certifiee_ou_Mesuree,
            [XmlEnum("2")]
            [RentaRo_Enum("Aucune valeur de performance certifiée ou mesurée")]
            Aucune_Val_Per_Certifiee_ou_Mesuree,
        }

        /// <summary>
        /// Explicit numbers keep the integer values equal to the XmlEnum text.
        /// </summary>
        public enum E_Fonctionnement_Comp
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet")]
            Sans_objet = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : le compresseur fonctionne de façon continue ")]
            Fonctionnement_mode_continu_compresseur = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("2 : le compresseur fonctionne en cycle marche arrêt ")]
            Fonctionnement_cycle_marche_arret_compresseur = 2
        }

        ///<summary>
        /// 0- Sans objet 1- PAC air extérieur eau 2- PAC air ambiant / eau
        ///</summary>
        public enum E_Systeme_Thermo_Ecs
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet ")]
            Sans_objet = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : Pac air extérieur / eau ")]
            Pac_air_exterieur_eau = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("2 : Pac air ambiant / eau ")]
            Pac_air_ambiant_eau = 2
        }

        public enum E_Valeur_Certifiee_Justifiee_Def
        {

            [XmlEnum("0")]
            [RentaRo_Enum("0 : Valeur certifiée   ")]
            Valeur_Certifiee = 0,

            [XmlEnum("1")]
            [RentaRo_Enum("1 : Valeur justifiée   ")]
            Valeur_Justifiee = 1,

            [XmlEnum("2")]
            [RentaRo_Enum("2 : Valeur par défaut   ")]
            Valeur_Par_Defaut = 2,
        }

        /// <summary>
        /// Unlike E_Valeur_Certifiee_Justifiee_Def, here 0 is default and 2 is certified; the two
        /// enums cannot be cast into each other by number.
        /// </summary>
        public enum E_Valeur_Certifiee_Justifiee_Def_Ballon
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : valeur par défaut  ")]
            Valeur_Par_Defaut_Ballon  = 0,

            [XmlEnum("1")]
            [RentaRo_Enum("1 : valeur justifiée   ")]
            Valeur_Justifiee_Ballon  = 1,
            
            [XmlEnum("2")]
            [RentaRo_Enum("2 : valeur certifiée  ")]
            Valeur_Certifiee_Ballon = 2,
        }

        public enum E_Valeur_Declaree_Def
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet")]
            Sans_objet = 0,
            
            [XmlEnum("1")]
            [RentaRo_Enum("1 :valeur déclarée")]
            Valeur_Declaree = 1,

            /// <summary>
            /// The display label says 1 although the stored value is 2; only the XmlEnum value is
            /// used for saving.
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_Enum("1 : valeur par défaut")]
            Valeur_Par_Defaut = 2
        }

        /// <summary>
        /// Order differs from E_Valeur_Declaree_Def: here 1 is default and 2 is entered.
        /// </summary>
        public enum E_Valeur_Saisie_Def
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet")]
            Sans_objet = 0,

            [XmlEnum("1")]
            [RentaRo_Enum("1 : valeur par défaut ")]
            Valeur_Par_Defaut = 1,
            
            [XmlEnum("2")]
            [RentaRo_Enum("2 : valeur saisie ")]
            Valeur_Saisie = 2
        }

        /// <summary>
        /// No zero member, so a fresh object holds value 0, which is neither named type; the
        /// backup-zone properties then use the separate backup tank.
        /// </summary>
        public enum E_type_prod
        {
            [XmlEnum("1")]
            [RentaRo_Enum("1 : Ballon base plus appoint intégré")]
            ballon_base_plus_appoint_integre = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("2 : Ballon base plus appoint dans stockage séparé")]
            ballon_base_plus_appoint_dans_stockage_separe = 2

        }
        #endregion
        #region Variable

        /// <summary>
        /// These holders are excluded from XML; their state is persisted only through the flat
        /// wrapper properties that read and write them.
        /// </summary>
        [XmlIgnore]
        public gestion_regulation_base_ballon gestion_base { get; set; }
        [XmlIgnore]
        public gestion_regulation_appoint_ballon gestion_appoint { get; set; }
        [XmlIgnore]
        public ballon_stockage ballon_sto { get; set; }
        [XmlIgnore]
        public ballon_stockage ballon_sto_appoint { get; set; }

        #endregion
        #region Generic Property
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public BRIROTO_Data()
        {
            // All four sub-objects are created here because every wrapped property below
            // dereferences them without a null check; they are XmlIgnore'd, so deserialization
            // refills them only through the flat properties.
            this.gestion_base = new gestion_regulation_base_ballon();
            this.gestion_appoint = new gestion_regulation_appoint_ballon();
            this.ballon_sto = new ballon_stockage();
            // The separate backup tank always exists, even for the integrated type, so the
            // *_appoint properties can be read and written in either layout.
            this.ballon_sto_appoint = new ballon_stockage();
        }

        /// <summary>
        /// Index de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Index de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }


        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        /// <summary>
        /// Nom de l'objet
        /// </summary>
        public string Name { get; set; }


        [XmlIgnore]
        /// <summary>
        /// Identifie le fonctionnement d'un générateur comme générateur de base seul dans sa catégorie, principal non primaire, principal et primaire, appoint intégré, appoint dans stockage séparé ou appoint indépendant.
        /// </summary>
        public RT2012.Extensions.Enums.RT_Id_FouGen_Mode1 Id_Fou_Sto
        {
            get 
            {
                // Fixed value: this storage plugin always reports itself as a hot-water
                // storage.
                return RT2012.Extensions.Enums.RT_Id_FouGen_Mode1.ECS; 
            }
        }

        /// <summary>
        /// Indice de priorité de l’ECS pour utiliser un système de stockage et utilisé dans le cadre du calcul du Bch.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité de l'ECS", Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }
        
        /// <summary>
        /// Nombre d’assemblages identiques constitués par ce générateur de base + ballon ou ce générateur d’appoint + ballon. Défaut 1
        /// </summary>
        [RentaRo_Property(Title = "Nombre d'assemblage identique", Unit = "-", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }

        [XmlIgnore]
        /// <summary>
        /// Indice de priorité du chauffage vis-à-vis de cet assemblage ballon + générateur dans la mesure où il n’y a qu’un seul système de chauffage. Défaut 1000
        /// </summary>
        public int Idpriorite_Ch 
        {
            get 
            {
                // Constant 1000, matching the default given above; it cannot be set and is not
                // serialized.
                return 1000;
            }
        }

        /// <summary>
        /// Collection de générateurs système de base
        /// </summary>
        [RentaRo_Property(Title = "Générateurs de base du ballon", Unit = "-", Min = "0", Max = "+infini")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; set; }


        /// <summary>
        /// Collection de générateurs système d'appoint
        /// </summary>
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon", Unit = "-", Min = "0", Max = "+infini")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }



        /// <summary>
        /// Collection des assemblages de combinaisons des systèmes de génération avec le ballon. Les générateurs d'appoint intégrés au stockage ne peuvent pas alimenter les échangeurs d'asservissement thermique...
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        /// <summary>
        /// Identifie le fluide fourni en aval du générateur. Il est de type ECS pour la production d'ECS.
        /// </summary>
        [XmlIgnore]
        public RT2012.Extensions.E_Id_Fluide Id_Fl_Aval
        {
            get 
            { 
                // The downstream fluid is always domestic hot water for this plugin.
                return RT2012.Extensions.E_Id_Fluide.Eau;
            }
        }

        /// <summary>
        /// Identifie le fonctionnement de ce système selon la nomenclature RT que l’on donne en annexe.
        /// </summary>
        [XmlIgnore]
        public RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen 
        { 
            get {
                // Fixed operating type: hot water (storage and distribution).
                return RT2012.Extensions.RT_Types_Fonctionnements_Generateur.ECS;
            }
        }


        /// <summary>
        /// Explicit interface implementations forward to the public Index and Name, so a value set
        /// through NORBEMEX_Data_Generateur is seen through the class, and the reverse.
        /// </summary>
        int NORBEMEX_Data_Generateur.Index
        { get { return this.Index; } set { this.Index = value; } }

        string NORBEMEX_Data_Generateur.Name
        { get { return this.Name; } set { this.Name = value; } }

        [RentaRo_Property(Title = "Type de production avec stockage", Unit = "-", Min = "1", Max = "2")]
        /// <summary>
        /// Type de production avec stockage
        /// </summary>
        public E_type_prod Type_prod_stockage { get; set; }

        #endregion

        #region Specific Property

        [RentaRo_Property(Title = "Volume total du ballon", Unit = "litre", Min = "0", Max = "+infini")]
        /// <summary>
        /// Volume total du ballon de stockage d'ECS
        /// </summary>
        public double V_tot { get {return this.ballon_sto.V_tot; } set { this.ballon_sto.V_tot = value; } }



        /// <summary>
        /// This is a status field, with range 1 to 2, wrapping the main tank's Statut_faux; the
        /// numeric fraction is f_aux below.
        /// </summary>
        [RentaRo_Property(Title = "Fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3)", Unit = "-", Min = "1", Max = "2")]
        /// <summary>
        /// Fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3)
        /// </summary>
        public E_Valeur_Saisie_Def Statut_faux { get { return this.ballon_sto.Statut_faux; } set { this.ballon_sto.Statut_faux = value; } }

        /// <summary>
        /// Fraction between 0 and 1, stored on the main tank only.
        /// </summary>
        [RentaRo_Property(Title = "Fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3)", Unit = "-", Min = "0", Max = "1")]
        /// <summary>
        /// Fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3)
        /// </summary>
        public double f_aux { get { return this.ballon_sto.f_aux; } set { this.ballon_sto.f_aux = value; } }


        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon", Unit = "-", Min = "0", Max = "3")]
        /// <summary>
        /// Choix du type de valeur pour le coefficient de perte thermique du ballon de stockage d'ECS
        /// </summary>
        public E_Valeur_Certifiee_Justifiee_Def_Ballon Valeur_Certifiee_Justifiee_Defaut { get { return this.ballon_sto.Valeur_Certifiee_Justifiee_Defaut; } set { this.ballon_sto.Valeur_Certifiee_Justifiee_Defaut = value; } }


        /// <summary>
        /// Stored on the main tank; the separate backup tank has its own value in UA_s_appoint.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/m².K", Min = "0", Max = "+infini")]
        /// <summary>
        /// Coefficient de pertes thermiques du ballon de stockage d'ECS
        /// </summary>
        public double UA_s { get { return this.ballon_sto.UA_s; } set { this.ballon_sto.UA_s = value; } }


        [RentaRo_Property(Title = "Température maximale du ballon", Unit = "°C", Min = "0", Max = "+infini")]
        /// <summary>
        /// Température maximale du fluide contenu dans le ballon de stockage d'ECS
        /// </summary>
        public double Theta_Max { get { return this.ballon_sto.Theta_Max; } set { this.ballon_sto.Theta_Max = value; } }


        /// <summary>
        /// Declared as a double although it acts as a 0 or 1 flag.
        /// </summary>
        [RentaRo_Property(Title = "Stockage en volume chauffé ou hors volume chauffé ? (=0 hors volume chauffé / =1 en volume chauffé)", Unit = "-", Min = "0", Max = "1")]
        /// <summary>
        /// Stockage en volume chauffé ou hors volume chauffé.
        /// No : b_sto_e=1 si système de stockage est en vol. chauffé
        /// b_sto_e=0 s'il est en zone non chauffée ou installé à l'extérieur
        /// </summary>
        public double b_sto_e { get { return this.ballon_sto.b_sto_e; } set { this.ballon_sto.b_sto_e = value; } }

        /////////////////////////////////////////////////////
        /// Generateur de base

        [RentaRo_Property(Title = "Type de gestion du thermostat du ballon de stockage d'ECS", Unit = "-", Min = "0", Max = "1")]
        /// <summary>
        /// Type de gestion du thermostat du ballon de stockage d'ECS
        /// </summary>
        public E_Gestion_ThermostatBallon type_gest_th_base { get { return this.gestion_base.type_gest_base; } set { this.gestion_base.type_gest_base = value; } }

        [RentaRo_Property(Title = "Statut de l'hystérésis du système de régulation de la base", Unit = "-", Min = "0", Max = "2")]
        /// <summary>
        /// Statut de l'hystérésis du système de régulation de la base
        /// </summary>
        public E_Valeur_Declaree_Def Statut_Delta_Theta_Base { get { return this.gestion_base.Statut_Delta_Theta_Base; } set { this.gestion_base.Statut_Delta_Theta_Base = value; } }


        /// <summary>
        /// Hysteresis in kelvin, range 0 to 20, kept in gestion_base.
        /// </summary>
        [RentaRo_Property(Title = "Hystérésis du système de régulation de la base", Unit = "K", Min = "0", Max = "20")]
        /// <summary>
        /// Hystérésis du système de régulation de la base.
        /// </summary>
        public double Delta_Theta_base
        {
            get
            {
                return this.gestion_base.delta_theta_base;
            }
            set
            {
                this.gestion_base.delta_theta_base = value;
            }
        }


        /// <summary>
        /// Relative height from 0 to 1 within zone z_base; the tank is split into four zones of
        /// equal height.
        /// </summary>
        [RentaRo_Property(Title = "Hauteur (relative) de l’échangeur du générateur de base à partir du point inférieur de la zone zbase.", Unit = "-", Min = "0", Max = "1")]
        /// <summary>
        /// Hauteur (relative) de l’échangeur du générateur de base à partir du point inférieur de la zone zbase.
        /// </summary>
        public double hech_base { get { return this.ballon_sto.hrel_ech_base; } set { this.ballon_sto.hrel_ech_base = value; } }


        /// <summary>
        /// Zone index from 1 to 4, stored on the main tank.
        /// </summary>
        [RentaRo_Property(Title = "Numéro de la zone la plus basse contenant l’échangeur du générateur de base", Unit = "-", Min = "1", Max = "4")]
        /// <summary>
        /// Numéro de la zone la plus basse contenant l’échangeur du générateur de base, un ballon de stockage est divisé, par convention, en 4 zones des hauteurs égales.
        /// </summary>
        public int z_base { get { return this.ballon_sto.z_base; } set { this.ballon_sto.z_base = value; } }

        /// <summary>
        /// Numéro de la zone la plus basse contenant l’échangeur du générateur de base
        /// </summary>
        [RentaRo_Property(Title = "", Unit = "-", Min = "1", Max = "4")]
        public int z_reg_base { get { return this.ballon_sto.z_reg_base; } set { this.ballon_sto.z_reg_base = value; } }


        /////////////////////////////////////////////////////
        /// Generateur d'appoint

        [RentaRo_Property(Title = "Type de gestion du thermostat del'appoint du ballon de stockage d'ECS", Unit = "-", Min = "0", Max = "1")]
        /// <summary>
        /// Type de gestion du thermostat de l'appoint du ballon de stockage d'ECS
        /// </summary>
        public E_Gestion_ThermostatBallon type_gest_th_appoint { get { return this.gestion_appoint.type_gest_ap; } set { this.gestion_appoint.type_gest_ap = value; } }


        [RentaRo_Property(Title = "Statut de l'hystérésis du système de régulation de l'appoint", Unit = "-", Min = "0", Max = "2")]
        /// <summary>
        /// Statut de l'hystérésis du système de régulation de l'appoint 
        /// </summary>
        public E_Valeur_Declaree_Def Statut_Delta_Theta_Appoint { get { return this.gestion_appoint.Statut_Delta_Theta_Appoint; } set { this.gestion_appoint.Statut_Delta_Theta_Appoint = value; } }


        /// <summary>
        /// Kept in gestion_appoint and not in a tank, so it does not depend on Type_prod_stockage.
        /// </summary>
        [RentaRo_Property(Title = "Hystérésis du système de régulation de l'appoint", Unit = "K", Min = "0", Max = "20")]
        public double Delta_Theta_appoint { get { return this.gestion_appoint.delta_theta_ap; } set { this.gestion_appoint.delta_theta_ap = value; } }


        [RentaRo_Property(Title = "Hauteur (relative) de l’échangeur du générateur d’appoint à partir du point inférieur de la zone zap.", Unit = "-", Min = "0", Max = "1")]
        /// <summary>
        /// Hauteur (relative) de l’échangeur du générateur d’appoint à partir du point
        /// inférieur de la zone zap.
        /// </summary>
        public double hech_appoint 
        {
            get 
            {
                // The integrated-backup layout keeps the backup exchanger in the main tank, so
                // this reads ballon_sto; any other Type_prod_stockage value reads the separate
                // backup tank ballon_sto_appoint.
                if (this.Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    return this.ballon_sto.hrel_ech_ap;
                }
                else
                {
                    return this.ballon_sto_appoint.hrel_ech_ap; 
                }
            } 
            // The setter writes to whichever tank Type_prod_stockage selects at the moment of the
            // call, so if XML deserialization sets this before Type_prod_stockage, the value may
            // land in the other tank.
            set 
            {
                if (this.Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    this.ballon_sto.hrel_ech_ap = value;
                }
                else
                {
                    this.ballon_sto_appoint.hrel_ech_ap = value;
                }
            } 
        }

        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient l'échangeur du générateur d'appoint", Unit = "-", Min = "1", Max = "4")]
        /// <summary>
        /// Numéro de la zone du ballon qui contient l'échangeur du générateur d'appoint.
        /// </summary>
        public int z_appoint 
        {
            // Same routing as hech_appoint: the zone is read from the main tank only when the
            // backup is integrated, otherwise from the separate backup tank.
            get 
            {
                if (this.Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    return this.ballon_sto.z_ap;
                }
                else
                {
                    return this.ballon_sto_appoint.z_ap;
                }
            } 
            // Writes follow the current Type_prod_stockage, so changing the production type
            // afterwards makes this property read the other tank's value instead of the one just
            // written.
            set 
            {
                if (this.Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    this.ballon_sto.z_ap = value;
                }
                else
                {
                    this.ballon_sto_appoint.z_ap = value;
                }
            } 
        }

        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de l'appoint", Unit = "-", Min = "1", Max = "4")]
        /// <summary>
        /// Numéro de la zone du ballon qui contient le système de régulation de l'appoint 
        /// </summary>
        public int z_reg_appoint 
        { 
            // Same routing as hech_appoint and z_appoint: the integrated type reads the main tank,
            // any other type reads the separate backup tank.
            get 
            {
                if (this.Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    return this.ballon_sto.z_reg_ap;
                }
                else
                {
                    return this.ballon_sto_appoint.z_reg_ap;
                }
            } 
            // Like the other backup setters, the target tank depends on Type_prod_stockage at the
            // time of assignment.
            set 
            {
                if (this.Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    this.ballon_sto.z_reg_ap = value;
                }
                else
                {
                    this.ballon_sto_appoint.z_reg_ap = value;
                }
            } 
        }


        #region ballon d'appoint déporté
        /// <summary>
        /// Always stored on the separate backup tank, whatever the production type.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon d'appoint", Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot_appoint { get { return this.ballon_sto_appoint.V_tot; } set { this.ballon_sto_appoint.V_tot = value; } }

        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon d'appoint", Unit = "-", Min = "0", Max = "3")]
        /// <summary>
        /// Choix du type de valeur pour le coefficient de perte thermique du ballon de stockage d'appoint d'ECS
        /// </summary>
        public E_Valeur_Certifiee_Justifiee_Def_Ballon Valeur_Certifiee_Justifiee_Defaut_appoint { get { return this.ballon_sto_appoint.Valeur_Certifiee_Justifiee_Defaut; } set { this.ballon_sto_appoint.Valeur_Certifiee_Justifiee_Defaut = value; } }


        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon d'appoint", Unit = "W/m².K", Min = "0", Max = "+infini")]
        /// <summary>
        /// Coefficient de pertes thermiques du ballon de stockage d'ECS d'appoint
        /// </summary>
        public double UA_s_appoint { get { return this.ballon_sto_appoint.UA_s; } set { this.ballon_sto_appoint.UA_s = value; } }


        [RentaRo_Property(Title = "Température maximale du ballon d'appoint", Unit = "°C", Min = "0", Max = "+infini")]
        /// <summary>
        /// Température maximale du fluide contenu dans le ballon de stockage d'appoint d'ECS
        /// </summary>
        public double Theta_Max_appoint { get { return this.ballon_sto_appoint.Theta_Max; } set { this.ballon_sto_appoint.Theta_Max = value; } }


        /// <summary>
        /// Flag for the separate backup tank only; the main tank's flag is b_sto_e.
        /// </summary>
        [RentaRo_Property(Title = "Stockage en volume chauffé ou hors volume chauffé ? (=0 hors volume chauffé / =1 en volume chauffé) du ballon d'appoint", Unit = "-", Min = "0", Max = "1")]
        /// <summary>
        /// Stockage en volume chauffé ou hors volume chauffé.
        /// No : b_sto_e=1 si système de stockage est en vol. chauffé
        /// b_sto_e=0 s'il est en zone non chauffée ou installé à l'extérieur
        /// </summary>
        public double b_sto_e_appoint { get { return this.ballon_sto_appoint.b_sto_e; } set { this.ballon_sto_appoint.b_sto_e = value; } }

        #endregion

        #endregion
    }
}
