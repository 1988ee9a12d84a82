/*
 * Holds the input data of a hot water storage tank as plain settable properties. It covers the
 * tank's type, volume, heat-loss choice and temperatures, and the matching values for a separate
 * top-up (appoint) tank. It also covers thermostat management for base and top-up heating,
 * external exchanger and pump figures, and one heating loop setting. Each property only stores and
 * returns its value, and nothing is computed or checked. The RentaRo attributes carry a title,
 * unit, default and bounds as strings, DataMember marks the members taking part in data-contract
 * serialization, and the class is exposed to COM with a dual interface under its ProgId.
 */
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System;
using RE2020.Extensions.Collections_PlugOut;
using RE2020.Extensions.Production_Stockage;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Data de base des Ballons
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Ballon_Base")]
    public class RT_Data_Ballon_Base : RT_Data_Objet_Base, IRT_Data_Ballon, IRT_Data_Ballon_Base
    {
        /// <summary>
        /// This property has no backing field, unlike most members here. The attribute lists 3 as
        /// its default, but a new instance holds the enum's zero-valued member until it is set.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fonction du générateur", Value = "3")]
        public virtual RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }

        /// <summary>
        /// These are the backing fields for the properties below. Each getter and setter passes
        /// straight through, so the Min, Max and Unit in the attributes are not applied here, and
        /// any value, including a negative or out-of-range one, is kept as given.
        /// </summary>
        private RT_Type_Ballon m_Type_prod_stockage;
        private double m_V_tot;
        private RT_Valeur_Saisie_Defaut m_statut_faux;
        private double m_f_aux;
        private RT_Valeur_Certifiee_Justifiee_Defaut_Ballon m_Valeur_Certifiee_Justifiee_Defaut;
        private RT_Nature_Ballon m_Nature_Ballon;
        private double m_UA_S;
        private double m_Theta_Max;
        /// <summary>
        /// Fields ending in _appoint mirror the base tank's fields on the top-up side: volume,
        /// loss-value choice, nature, loss coefficient, maximum temperature, thermostat type,
        /// hysteresis, exchanger height and zones.
        /// </summary>
        private double m_V_tot_appoint;
        private RT_Valeur_Certifiee_Justifiee_Defaut_Ballon m_Valeur_Certifiee_Justifiee_Defaut_Appoint;
        private RT_Nature_Ballon m_Nature_Ballon_Appoint;
        private double m_UA_S_appoint;
        private double m_Theta_Max_appoint;
        private double m_Delta_Theta_base;
        private int m_nb_sto_b;
        private int m_nb_assembl;
        private RT_Gestion_Thermostat_Ballon m_type_gest_th_base;
        private double m_b_sto_e;
        private double m_hech_base;
        private int m_z_reg_base;
        private RT_Gestion_Thermostat_Ballon m_type_gest_th_appoint;
        private double m_Delta_Theta_appoint;
        private double m_hech_appoint;
        private int m_z_appoint;
        private int m_z_reg_appoint;
        private double m_delta_reg_bcl_ch;
        private RT_Valeur_Declaree_Defaut m_Statut_Delta_Theta_Base;
        private RT_Valeur_Declaree_Defaut m_Statut_Delta_Theta_Appoint;

        /// <summary>
        /// This regulation collection has no DataMember or RentaRo attribute and the constructor
        /// does not create it, so it is null until assigned through its property.
        /// </summary>
        private Data_Gestion_Regulation_Thermostat_Ballon_Collection
         m_Gestion_Regulation_Thermostat_Ballon_Collection;
        #region contructor 
        /// <summary>
        /// The constructor sets no field, so every value starts at the C# default (0 for numbers,
        /// the zero-valued member for enums) and not at the Value written in the attributes. For
        /// example, f_aux reads 0 rather than 0,5, and Theta_Cons reads 0 even though its stated
        /// Min is 20.
        /// </summary>
        public RT_Data_Ballon_Base()
            : base()
        {
        }

        /// <summary>
        /// The finalizer has an empty body and releases nothing.
        /// </summary>
        ~RT_Data_Ballon_Base()
        {
        }
        #endregion contructor

        #region Property XML

        /// <summary>
        /// Numbers in the attribute strings use a comma as the decimal separator, as in "0,5" and
        /// "24,0" further down.
        /// </summary>
        [RentaRo_Group("Caractéristiques de la production d'eau chaude")]
        [DataMember]
        [RentaRo_Property(Title = "Type de stockage", Value = "0")]
        public RT_Type_Ballon Type_prod_stockage
        {
            get { return m_Type_prod_stockage; }
            set { m_Type_prod_stockage = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type d'accumulateur (en ECS ou en eau technique)", Value = "0")]
        public RT_Type_Accumulateur_ECS Type_accumulateur_ECS { get; set; }

        /// <summary>
        /// nb_sto_b and nb_assembl are counts of identical items with a stated minimum of 1, yet a
        /// fresh instance holds 0 for both until they are set.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre d'éléments de stockage d'ECS strictement identiques", Value = "1", Min = "1")]
        public int nb_sto_b
        {
            get { return m_nb_sto_b; }
            set { m_nb_sto_b = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Nombre d'assemblages strictement identiques à considérer au niveau de la génération", Value = "1", Min = "1")]
        public int nb_assembl
        {
            get { return m_nb_assembl; }
            set { m_nb_assembl = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Volume total du ballon", Unit = "L", Value = "0", Min = "0")]
        public double V_tot
        {
            get { return m_V_tot; }
            set { m_V_tot = value; }
        }

        /// <summary>
        /// This status enum is stored beside f_aux as a separate field, and setting it does not
        /// change f_aux.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fraction effective du ballon chauffée par l'appoint", Value = "0", Min = "0", Max = "1")]
        public RT_Valeur_Saisie_Defaut Statut_faux
        {
            get { return m_statut_faux; }
            set { m_statut_faux = value; }
        }

        /// <summary>
        /// The attribute bounds this fraction to 0–1, but it is a plain double, so 1.5 would be
        /// stored unchanged.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fraction effective du ballon chauffée par l'appoint", Value = "0,5", Min = "0", Max = "1")]
        public double f_aux
        {
            get { return m_f_aux; }
            set { m_f_aux = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon", Value = "0")]
        public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut
        {
            get { return m_Valeur_Certifiee_Justifiee_Defaut; }
            set { m_Valeur_Certifiee_Justifiee_Defaut = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Nature du ballon", Value = "0")]
        public RT_Nature_Ballon Nature_Ballon
        {
            get { return m_Nature_Ballon; }
            set { m_Nature_Ballon = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes thermique du ballon", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_S
        {
            get { return m_UA_S; }
            set { m_UA_S = value; }
        }

        /// <summary>
        /// The set point has a stated range of 20–100 °C and a default of 55, but as an
        /// auto-property it starts at 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température de consigne du ballon", Unit = "°C", Value = "55", Min = "20", Max = "100")]
        public double Theta_Cons { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Température maximale du ballon indépendamment de la consigne", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max
        {
            get { return m_Theta_Max; }
            set { m_Theta_Max = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Coefficient d'atténuation dans le cas où le stockage est hors volume chauffé", Value = "0", Min = "0", Max = "1")]
        public double b_sto_e
        {
            get { return m_b_sto_e; }
            set { m_b_sto_e = value; }
        }

        [RentaRo_Group("Caractéristiques du ballon d'appoint")]
        [DataMember]
        [RentaRo_Property(Title = "Volume total du ballon d'appoint", Unit = "L", Value = "0", Min = "0")]
        public double V_tot_appoint
        {
            get { return m_V_tot_appoint; }
            set { m_V_tot_appoint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon d'appoint", Value = "0")]
        public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut_Appoint
        {
            get { return m_Valeur_Certifiee_Justifiee_Defaut_Appoint; }
            set { m_Valeur_Certifiee_Justifiee_Defaut_Appoint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Nature du ballon d'appoint pour determiner le coefficient de perte par défaut", Value = "0")]
        public RT_Nature_Ballon Nature_Ballon_Appoint
        {
            get { return m_Nature_Ballon_Appoint; }
            set { m_Nature_Ballon_Appoint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes thermique du ballon d'appoint", Unit = "W/K", Value = "0")]
        public double UA_S_appoint
        {
            get { return m_UA_S_appoint; }
            set { m_UA_S_appoint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température maximale du ballon d'appoint", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_appoint
        {
            get { return m_Theta_Max_appoint; }
            set { m_Theta_Max_appoint = value; }
        }

        [RentaRo_Group("Gestion/Régulation de la base")]
        [DataMember]
        [RentaRo_Property(Title = "Type de gestion du thermostat du ballon de stockage d'ECS (inutile dans le cas d'une boucle solaire)", Value = "0")]
        public RT_Gestion_Thermostat_Ballon type_gest_th_base
        {
            get { return m_type_gest_th_base; }
            set { m_type_gest_th_base = value; }
        }

        /// <summary>
        /// Statut_Delta_Theta_Base states a default of 1, while the hysteresis value itself is held
        /// separately in Delta_Theta_base.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Choix du type de valeur pour l'hystérésis du ballon", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Base
        {
            get { return m_Statut_Delta_Theta_Base; }
            set { m_Statut_Delta_Theta_Base = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Hystérésis du thermostat du ballon (inutile dans le cas d'une boucle solaire)", Unit = "°C", Value = "0", Min = "0")]
        public double Delta_Theta_base
        {
            get { return m_Delta_Theta_base; }
            set { m_Delta_Theta_base = value; }
        }

        /// <summary>
        /// hech_base is a relative height measured from the bottom of the tank, expected in 0–1
        /// (0.5 means mid-height). hech_appoint is measured instead from the bottom of zone
        /// z_appoint.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Hauteur (relative) de l'échangeur du générateur de base à partir du fond de la cuve du ballon", Value = "0", Min = "0", Max = "1")]
        public double hech_base
        {
            get { return m_hech_base; }
            set { m_hech_base = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de la base (inutile dans le cas d'une boucle solaire)", Value = "1", Min = "1")]
        public int z_reg_base
        {
            get { return m_z_reg_base; }
            set { m_z_reg_base = value; }
        }

        [RentaRo_Group("Gestion/Régulation de l'appoint")]
        [DataMember]
        [RentaRo_Property(Title = "Type de gestion du thermostat du ballon de stockage d'ECS", Value = "0")]
        public RT_Gestion_Thermostat_Ballon type_gest_th_appoint
        {
            get { return m_type_gest_th_appoint; }
            set { m_type_gest_th_appoint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Choix du type de valeur pour l'hystérésis du ballon pour l'appoint", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Appoint
        {
            get { return m_Statut_Delta_Theta_Appoint; }
            set { m_Statut_Delta_Theta_Appoint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Hystérésis du thermostat du ballon", Unit = "°C", Value = "0", Min = "0")]
        public double Delta_Theta_appoint
        {
            get { return m_Delta_Theta_appoint; }
            set { m_Delta_Theta_appoint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "hauteur (relative) de l'échangeur du générateur d'appoint à partir du fond de la zone z_appoint", Value = "0", Min = "0", Max = "1")]
        public double hech_appoint
        {
            get { return m_hech_appoint; }
            set { m_hech_appoint = value; }
        }

        /// <summary>
        /// z_appoint and z_reg_appoint are zone numbers bounded to 1–4 by their attributes, while
        /// z_reg_base states only a minimum of 1. The defaults of 2 and 1 are metadata only, and
        /// all three start at 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient l'élément chauffant et le thermostat de l'appoint", Value = "2", Min = "1", Max = "4")]
        public int z_appoint
        {
            get { return m_z_appoint; }
            set { m_z_appoint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de l'appoint", Value = "1", Min = "1", Max = "4")]
        public int z_reg_appoint
        {
            get { return m_z_reg_appoint; }
            set { m_z_reg_appoint = value; }
        }

        /// <summary>
        /// The exchanger properties from here on are auto-properties with no backing fields.
        /// Pech_ECS lists 24,0 kW as its default but starts at 0.
        /// </summary>
        [RentaRo_Group("Echangeur externe ou interne de production ECS")]
        [DataMember]
        [RentaRo_Property(Title = "Présence d’un piquage retour séparé pour le réchauffage de boucle ECS", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public RT_Oui_Non Is_Retour_Boucle_Separe { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance thermique du préparateur ECS au débit primaire nominal (échangeur externe), à la température primaire θ_cons, pour une température d’eau froide de 10°C et une température de production ECS de 55°C", Unit = "kW", Value = "24,0", Min = "0")]
        public double Pech_ECS { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Débit volumique d'eau nominal circulant dans l'échangeur externe de production ECS", Unit = "m3/h", Value = "0", Min = "0")]
        public double qv_prim_ECS { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type de circulateur du préparateur ECS", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public E_Gest_Circ_ECS Type_Circulateur_Prep_ECS { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance absorbée par le circulateur de charge de l'échangeur externe de production ECS", Unit = "W", Value = "0", Min = "0")]
        public double Pw_circ_prim_ECS { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance absorbée par le circulateur de charge du préparateur ECS lors des phases de réchauffage de boucle", Unit = "W", Value = "0", Min = "0")]
        public double Pw_circ_prim_RB { get; set; }

        /// <summary>
        /// This setting is in kelvin with a stated minimum of 0, and like the rest it is stored as
        /// given.
        /// </summary>
        [RentaRo_Group("Gestion régulation de la boucle de chauffage")]
        [DataMember]
        [RentaRo_Property(Title = "Valeur de réglage de la régulation de la boucle de chauffage", Unit = "K", Value = "0", Min = "0")]
        public double delta_reg_bcl_ch
        {
            get { return m_delta_reg_bcl_ch; }
            set { m_delta_reg_bcl_ch = value; }
        }

        #endregion

        #region Property PlugIn
        /// <summary>
        /// This property has no serialization or RentaRo attribute and returns whatever was last
        /// assigned, which is null on a new instance.
        /// </summary>
        public Data_Gestion_Regulation_Thermostat_Ballon_Collection Gestion_Regulation_Thermostat_Ballon_Collection
        {
            get { return m_Gestion_Regulation_Thermostat_Ballon_Collection; }
            set { m_Gestion_Regulation_Thermostat_Ballon_Collection = value; }
        }
        #endregion
    }
}
