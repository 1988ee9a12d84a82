/*
 * Holds the input data of a hot-water storage tank ("ballon") as plain get/set properties over
 * private fields, with no logic between them. The properties fall into groups, each opened by a
 * RentaRo_Group attribute: the main tank, an auxiliary ("appoint") tank, regulation of the base,
 * regulation of the appoint, and regulation of the heating loop. Each DataMember property also
 * carries a RentaRo_Property giving a title, a default written as a string, and sometimes a unit
 * and bounds. The setters store whatever they receive and check none of those bounds. The type is
 * exposed to COM through an AutoDual class interface, and it is the common base of the centralised
 * and decentralised tank classes.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Entree.Gen;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Collections_PlugOut;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// AutoDual generates a COM class interface for every public member, so adding, removing or
    /// reordering public properties changes the COM-visible layout; the ProgId is the name COM
    /// clients use to create the object.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_Ballon_Base")]
    public class RT_Data_Ballon_Base : RT_Data_Objet_Base, IRT_Data_Ballon, IRT_Data_Ballon_Base
    {
        /// <summary>
        /// Backing fields for the main tank. They start at CLR defaults (0, or the enum's zero
        /// value) because the constructor assigns none of them; the Value strings in the attributes
        /// are not copied here.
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
        /// Backing fields for the appoint tank, which mirror the loss and temperature fields of the
        /// main tank.
        /// </summary>
        private double m_V_tot_appoint;
        private RT_Valeur_Certifiee_Justifiee_Defaut_Ballon m_Valeur_Certifiee_Justifiee_Defaut_Appoint;
        private RT_Nature_Ballon m_Nature_Ballon_Appoint;
        private double m_UA_S_appoint;
        private double m_Theta_Max_appoint;

        /// <summary>
        /// Backing fields for thermostat management and zone placement of the base and the appoint.
        /// The zone numbers are ints and the relative heights are doubles.
        /// </summary>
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

        /// <summary>
        /// Selectors that say whether each hysteresis value is declared or defaulted. This class
        /// only stores them and does not derive Delta_Theta_base or Delta_Theta_appoint from them.
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Delta_Theta_Base;
        private RT_Valeur_Declaree_Defaut m_Statut_Delta_Theta_Appoint;
        /// <summary>
        /// Starts as null, since neither the field initialiser nor the constructor creates it.
        /// </summary>
        private RT2012.Extensions.Collections_PlugOut.Data_Gestion_Regulation_Thermostat_Ballon_Collection m_Gestion_Regulation_Thermostat_Ballon_Collection;

        #region P1 caractérisation du ballon
        /// <summary>
        /// Unlike the other properties, this one is a virtual auto-property with no explicit
        /// backing field, so a subclass can override it. Its attribute default is "3".
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Fonction du générateur",Value = "3")]
        public virtual RT2012.Extensions.Enums.RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }

        /// <summary>
        /// Only the first property of each group carries RentaRo_Group; the properties after it
        /// until the next RentaRo_Group have none.
        /// </summary>
        [RentaRo_Group("Caractéristiques de la production d'eau chaude")]
        [DataMember()]
        [RentaRo_Property(Title = "Type de stockage", Value = "0")]
        public RT_Type_Ballon Type_prod_stockage
        {
            get { return m_Type_prod_stockage; }

            set { m_Type_prod_stockage = value; }
        }

        /// <summary>
        /// Nombre d'éléments de stockage d'ECS strictement identiques.
        /// 
        /// [1,+[
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Nombre d'éléments de stockage d'ECS strictement identiques", Value = "1", Min="1")]
        public int nb_sto_b
        {
            get { return m_nb_sto_b; }

            // This accepts 0 or negative counts despite Min="1", and a new object reports 0 here,
            // not the attribute default of 1, until it is set.
            set { m_nb_sto_b = value; }
        }

        /// <summary>
        /// Nombre d'assemblages strictement identiques à considérer au niveau de la génération.
        /// 
        /// [1,+[
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Nombre d'assemblages strictement identiques à considérer au niveau de la génération", Value = "1", Min = "1")]
        public int nb_assembl
        {
            get { return m_nb_assembl; }

            set { m_nb_assembl = value; }
        }

        /// <summary>
        /// Volume in litres. As with every numeric property here, Min="0" is metadata only, and the
        /// setter stores negative values unchanged.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Volume total du ballon", Unit="L", Value = "0", Min="0")]
        public double V_tot
        {
            get { return m_V_tot; }

            set { m_V_tot = value; }
        }

        /// <summary>
        /// Selector typed RT_Valeur_Saisie_Defaut that sits next to f_aux. No code in this class
        /// reads it or links it to f_aux.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Fraction effective du ballon chauffée par l'appoint", Value = "0", Min = "0", Max = "1")]
        public RT_Valeur_Saisie_Defaut Statut_faux
        {
            get { return m_statut_faux; }

            set { m_statut_faux = value; }
        }

        /// <summary>
        /// Fraction from 0 to 1. The attribute default is written "0,5" with a comma as decimal
        /// separator, while the field itself starts at 0.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Fraction effective du ballon chauffée par l'appoint", Value = "0,5", Min = "0", Max = "1")]
        public double f_aux
        {
            get { return m_f_aux; }

            set { m_f_aux = value; }
        }

        /// <summary>
        /// The selector, the nature and the loss coefficient together describe heat loss. UA_S is
        /// stored exactly as entered, whatever this selector or Nature_Ballon says.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon", Value = "0")]
        public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut
        {
            get { return m_Valeur_Certifiee_Justifiee_Defaut; }

            set { m_Valeur_Certifiee_Justifiee_Defaut = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Nature du ballon", Value = "0")]
        public RT_Nature_Ballon Nature_Ballon
        {
            get { return m_Nature_Ballon; }

            set { m_Nature_Ballon = value; }
        }

        /// <summary>
        /// Loss coefficient in W/K, bounded below by Min="0" in its attribute.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Coefficient de pertes thermique du ballon", Unit="W/K", Value = "0", Min="0")]
        public double UA_S
        {
            get { return m_UA_S; }

            set { m_UA_S = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Température maximale du ballon indépendamment de la consigne", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max
        {
            get { return m_Theta_Max; }

            set { m_Theta_Max = value; }
        }

        /// <summary>
        /// Attenuation coefficient between 0 and 1, which the title restricts to storage located
        /// outside the heated volume.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Coefficient d'atténuation dans le cas où le stockage est hors volume chauffé", Value = "0", Min = "0", Max = "1")]
        public double b_sto_e
        {
            get { return m_b_sto_e; }

            set { m_b_sto_e = value; }
        }
        #endregion
        #region "P1 Ballon appoint

        /// <summary>
        /// First property of the appoint-tank group. Its fields are independent copies of the main
        /// tank's volume, loss selector, nature, loss coefficient and maximum temperature.
        /// </summary>
        [RentaRo_Group("Caractéristiques du ballon d'appoint")]
        [DataMember()]
        [RentaRo_Property(Title = "Volume total du ballon d'appoint", Unit = "L", Value = "0", Min = "0")]
        public double V_tot_appoint
        {
            get { return m_V_tot_appoint; }

            set { m_V_tot_appoint = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon d'appoint", Value = "0")]
        public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut_Appoint
        {
            get { return m_Valeur_Certifiee_Justifiee_Defaut_Appoint; }

            set { m_Valeur_Certifiee_Justifiee_Defaut_Appoint = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Nature du ballon d'appoint pour determiner le coefficient de perte par défaut", Value = "0")]
        public RT_Nature_Ballon Nature_Ballon_Appoint
        {
            get { return m_Nature_Ballon_Appoint; }

            set { m_Nature_Ballon_Appoint = value; }
        }

        /// <summary>
        /// Unlike UA_S, its attribute declares no Min, only a unit and a default.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Coefficient de pertes thermique du ballon d'appoint", Unit="W/K", Value = "0")]
        public double UA_S_appoint
        {
            get { return m_UA_S_appoint; }

            set { m_UA_S_appoint = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Température maximale du ballon d'appoint", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_appoint
        {
            get { return m_Theta_Max_appoint; }

            set { m_Theta_Max_appoint = value; }
        }
        #endregion


        /// <summary>
        /// The title marks this as unused when the tank is on a solar loop, and the setter still
        /// stores it in every case.
        /// </summary>
        [RentaRo_Group("Gestion/Régulation de la base")]
        [DataMember()]
        [RentaRo_Property(Title = "Type de gestion du thermostat du ballon de stockage d'ECS (inutile dans le cas d'une boucle solaire)", Value = "0")]
        public RT_Gestion_Thermostat_Ballon type_gest_th_base
        {
            get { return m_type_gest_th_base; }

            set { m_type_gest_th_base = value; }
        }


        /// <summary>
        /// Attribute default "1" for the selector, while the field starts at the enum's zero value
        /// until something assigns it.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Choix du type de valeur pour l'hystérésis du ballon", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Base
        {
            get { return m_Statut_Delta_Theta_Base; }

            set { m_Statut_Delta_Theta_Base = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Hystérésis du thermostat du ballon (inutile dans le cas d'une boucle solaire)", Unit="°C", Value = "0", Min = "0")]
        public double Delta_Theta_base
        {
            get { return m_Delta_Theta_base; }

            set { m_Delta_Theta_base = value; }
        }

       /// <summary>
       /// Relative height from 0 (bottom of the tank) to 1, measured over the whole tank.
       /// </summary>
       [DataMember()]
        [RentaRo_Property(Title = "Hauteur (relative) de l'échangeur du générateur de base à partir du fond de la cuve du ballon",Value = "0", Min="0", Max="1")]
        public double hech_base
        {
            get { return m_hech_base; }

            set { m_hech_base = value; }
        }


        /// <summary>
        /// z_reg_base correspond au numéro de la zone du ballon qui contient le système de régulation de la base.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de la base (inutile dans le cas d'une boucle solaire)", Value = "1", Min = "1")]
        public int z_reg_base
        {
            // Min="1" with no Max, whereas z_appoint and z_reg_appoint declare Max="4".
            get { return m_z_reg_base; }

            set { m_z_reg_base = value; }
        }

        #region "P1 Gestion/Régulation de l'appoint

        /// <summary>
        /// type_gest_th_appoint correspond au Type de gestion du thermostat du ballon de stockage d'ECS.
        /// </summary>
        [RentaRo_Group("Gestion/Régulation de l'appoint")]
        [DataMember()]
        [RentaRo_Property(Title = "Type de gestion du thermostat du ballon de stockage d'ECS", Value = "0")]
        public RT_Gestion_Thermostat_Ballon type_gest_th_appoint
        {
            get { return m_type_gest_th_appoint; }

            set { m_type_gest_th_appoint = value; }
        }

        /// <summary>
        /// Selector paired with Delta_Theta_appoint, in the same way as Statut_Delta_Theta_Base is
        /// paired with Delta_Theta_base.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Choix du type de valeur pour l'hystérésis du ballon pour l'appoint", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Appoint
        {
            get { return m_Statut_Delta_Theta_Appoint; }

            set { m_Statut_Delta_Theta_Appoint = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Hystérésis du thermostat du ballon", Unit="°C", Value = "0", Min = "0")]
        public double Delta_Theta_appoint
        {
            get { return m_Delta_Theta_appoint; }

            set { m_Delta_Theta_appoint = value; }
        }

 
        /// <summary>
        /// hauteur (relative) de l'échangeur du générateur d'appoint à partir du fond de la zone zappoint 
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "hauteur (relative) de l'échangeur du générateur d'appoint à partir du fond de la zone z_appoint", Value = "0", Min = "0", Max = "1")]
        public double hech_appoint
        {
            // Its 0 to 1 scale spans only the zone z_appoint, unlike hech_base, which spans the
            // whole tank.
            get { return m_hech_appoint; }

            set { m_hech_appoint = value; }
        }


        /// <summary>
        /// z_appoint Numéro de la zone du ballon qui contient l'élément chauffant et le thermostat de l'appoint
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient l'élément chauffant et le thermostat de l'appoint", Value = "2", Min = "1", Max = "4")]
        public int z_appoint
        {
            // Zone index from 1 to 4 with attribute default 2. An out-of-range value is stored as
            // given.
            get { return m_z_appoint; }

            set { m_z_appoint = value; }
        }

        /// <summary>
        /// z_reg_appoint correspond au numéro de la zone du ballon qui contient le système de régulation de l'appoint.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de l'appoint", Value = "1", Min = "1", Max = "4")]
        public int z_reg_appoint
        {
            get { return m_z_reg_appoint; }

            set { m_z_reg_appoint = value; }
        }
        #endregion

        #region "P1 Gestion régulation du chauffage

        /// <summary>
        /// Setting in kelvin for the heating-loop regulation, with no Max declared.
        /// </summary>
        [RentaRo_Group("Gestion régulation de la boucle de chauffage")]
        [DataMember()]
        [RentaRo_Property(Title = "Valeur de réglage de la régulation de la boucle de chauffage", Unit="K", Value = "0", Min = "0")]
        public double delta_reg_bcl_ch
        {
            get { return m_delta_reg_bcl_ch; }

            set { m_delta_reg_bcl_ch = value; }
        }
        #endregion



        #region Gestion des collections
        /// <summary>
        /// Has no DataMember or RentaRo_Property. Callers must assign it before use, because
        /// nothing here creates it.
        /// </summary>
        public RT2012.Extensions.Collections_PlugOut.Data_Gestion_Regulation_Thermostat_Ballon_Collection Gestion_Regulation_Thermostat_Ballon_Collection
        {
            get { return m_Gestion_Regulation_Thermostat_Ballon_Collection; }
            set { m_Gestion_Regulation_Thermostat_Ballon_Collection = value; }
        }
        #endregion

        /// <summary>
        /// Empty, so every numeric field is 0, every enum field is its zero value and the
        /// collection is null after construction.
        /// </summary>
        public RT_Data_Ballon_Base()
        {
        }

        ~RT_Data_Ballon_Base()
        {
        }
    }
}
