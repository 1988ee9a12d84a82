/*
 * Holds the input data for a domestic hot-water storage assembly: a storage tank heated by base
 * generators and by a backup (appoint) generator. MEF exports the class, XmlSerializer can read
 * and write it, and RentaRo_Property attributes describe its inputs. The constructor creates two
 * regulation objects and two tank objects, and most public properties read and write fields of
 * these objects. The backup exchanger and zone properties send their values to the main tank or to
 * the separate backup tank according to Type_prod_stockage, so the order in which properties are
 * assigned matters. The values that are not user input are fixed by expression-bodied properties
 * and kept out of the XML.
 */
using RT2012.Extensions.Production_Stockage;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// MEF exports this class as a storage-production extension, and it is serialised under the
    /// root "T5_ELTEDOR_MYRIADE_Ballon". Most public properties write through to the internal tank
    /// and regulation objects, so those objects must exist before the serialiser assigns any
    /// property.
    /// </summary>
    [Export(typeof(IData_Production_Stockage_Extension))]
    [XmlRoot("T5_ELTEDOR_MYRIADE_Ballon")]
    public class T5_ELTEDOR_MYRIADE_Ballon_Data : IData_Production_Stockage_Extension, NORBEMEX_Data_Assemblage_Ballon
    {
        /// <summary>
        /// The separate backup tank is created even for an integrated tank, so the backup-tank
        /// properties such as V_tot_appoint can always be read and written without a null check.
        /// </summary>
        public T5_ELTEDOR_MYRIADE_Ballon_Data()
        {
            // Backs type_gest_th_base, Statut_Delta_Theta_Base and Delta_Theta_base.
            gestion_base = new gestion_regulation_base_ballon();
            // Backs type_gest_th_appoint, Statut_Delta_Theta_Appoint and Delta_Theta_appoint.
            gestion_appoint = new gestion_regulation_appoint_ballon();
            // Receives the main tank data, the base exchanger and regulation zones, and the backup
            // exchanger fields when the backup is integrated.
            ballon_sto = new ballon_stockage();
            // Receives the backup exchanger and zone fields whenever Type_prod_stockage is not the
            // integrated option.
            ballon_sto_appoint = new ballon_stockage();
        }


        [RentaRo_Property(Title = "Index de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        /// <summary>
        /// Every get and set of hech_appoint, z_appoint and z_reg_appoint reads this selector. Only
        /// value 1 is tested, so both sans_objet (0) and the separate-storage option (2) route
        /// those values to ballon_sto_appoint.
        /// </summary>
        [RentaRo_Property(Title = "Type de production avec stockage", Unit = "-", Min = "1", Max = "2")]
        public E_type_prod Type_prod_stockage { get; set; }
        
        #region DonneesBallon
        /// <summary>
        /// XmlIgnore keeps the tank object out of the XML. Its fields reach the file only through
        /// the public properties that forward to it.
        /// </summary>
        [XmlIgnore]
        internal ballon_stockage ballon_sto { get; set; }

        /// <summary>
        /// Public and not ignored, so XmlSerializer writes and restores the main tank volume
        /// through ballon_sto.V_tot.
        /// </summary>
        public double V_tot { get { return ballon_sto.V_tot; } set { ballon_sto.V_tot = value; } } 

        [RentaRo_Property(Title = "Fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3)", Unit = "-", Min = "1", Max = "2")]
        public E_Valeur_Saisie_Def Statut_faux { get { return ballon_sto.Statut_faux; } set { ballon_sto.Statut_faux = value; } }


        /// <summary>
        /// The share of the tank, from 0 to 1, that the backup heats in a base+appoint tank with
        /// the backup in zone 3. It is stored in ballon_sto.
        /// </summary>
        [RentaRo_Property(Title = "Fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3)", Unit = "-", Min = "0", Max = "1")]
        public double f_aux { get { return ballon_sto.f_aux; } set { ballon_sto.f_aux = value; } }
        
        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon", Unit = "-", Min = "0", Max = "3")]
        public E_Valeur_Certifiee_Justifiee_Def_Ballon Valeur_Certifiee_Justifiee_Defaut { get { return ballon_sto.Valeur_Certifiee_Justifiee_Defaut; } set { ballon_sto.Valeur_Certifiee_Justifiee_Defaut = value; } }

        /// <summary>
        /// Unlike the neighbouring properties, UA_s is stored on this object itself and is not
        /// copied into ballon_sto.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_s { get; set; }

        [RentaRo_Property(Title = "Température maximale du ballon", Unit = "°C", Min = "0", Max = "+infini")]
        public double Theta_Max { get { return ballon_sto.Theta_Max; } set { ballon_sto.Theta_Max = value; } }

        /// <summary>
        /// A double used as a flag: 0 means the tank is outside the heated volume, 1 means it is
        /// inside. It is stored in ballon_sto.
        /// </summary>
        [RentaRo_Property(Title = "Stockage en volume chauffé ou hors volume chauffé ? (=0 hors volume chauffé / =1 en volume chauffé)", Unit = "-", Min = "0", Max = "1")]
        public double b_sto_e { 
            get { return ballon_sto.b_sto_e; } 
            set { ballon_sto.b_sto_e = value; } 
        }

        #endregion

        #region DonneesBase
        /// <summary>
        /// XmlEnum makes the XML hold "0" or "1" instead of the member names. Both the base and the
        /// backup thermostat properties use this enum.
        /// </summary>
        public enum E_Gestion_ThermostatBallon
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Chauffage permanent")]
            Chauffage_Permanent = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : Chauffage de nuit ")]
            Chauffage_De_Nuit = 1,
        }

        /// <summary>
        /// Kept out of the XML. Its state is saved through the three base regulation properties
        /// below.
        /// </summary>
        [XmlIgnore]
        internal gestion_regulation_base_ballon gestion_base { get; set; }
        
        [RentaRo_Property(Title = "Type de gestion du thermostat du ballon de stockage d'ECS", Unit = "-", Min = "0", Max = "1")]
        public E_Gestion_ThermostatBallon type_gest_th_base { get { return gestion_base.type_gest_base; } set { gestion_base.type_gest_base = value; } }


        [RentaRo_Property(Title = "Statut de l'hystérésis du système de régulation de la base", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Declaree_Def Statut_Delta_Theta_Base { get { return gestion_base.Statut_Delta_Theta_Base; } set { gestion_base.Statut_Delta_Theta_Base = value; } }

        /// <summary>
        /// The base thermostat hysteresis in kelvin, with the range 0 to 20. It is kept in
        /// gestion_base as delta_theta_base.
        /// </summary>
        [RentaRo_Property(Title = "Hystérésis du système de régulation de la base", Unit = "K", Min = "0", Max = "20")]
        public double Delta_Theta_base { get { return gestion_base.delta_theta_base; } set { gestion_base.delta_theta_base = value; } }


        /// <summary>
        /// A relative height from 0 to 1, measured from the bottom of zone z_base. It always goes
        /// to ballon_sto, whatever the tank type.
        /// </summary>
        [RentaRo_Property(Title = "Hauteur (relative) de l’échangeur du générateur de base à partir du point inférieur de la zone zbase.", Unit = "-", Min = "0", Max = "1")]
        public double hech_base { get { return ballon_sto.hrel_ech_base; } set { ballon_sto.hrel_ech_base = value; } }

        [RentaRo_Property(Title = "Numéro de la zone la plus basse contenant l’échangeur du générateur de base", Unit = "-", Min = "1", Max = "4")]
        public int z_base { get { return ballon_sto.z_base; } set { ballon_sto.z_base = value; } }

        /// <summary>
        /// Goes to ballon_sto like z_base, with no check of the tank type.
        /// </summary>
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de la base (inutile dans le cas d'une boucle solaire)", Unit = "-", Min = "1", Max = "4")]
        public int z_reg_base { get { return ballon_sto.z_reg_base; } set { ballon_sto.z_reg_base = value; } }


        #endregion

        #region DonneesAppoint
        // Gestion appoint
        [XmlIgnore]
        internal gestion_regulation_appoint_ballon gestion_appoint { get; set; }

        /// <summary>
        /// Stored in gestion_appoint whatever the value of Type_prod_stockage. Only the exchanger
        /// and zone properties switch between tanks.
        /// </summary>
        [RentaRo_Property(Title = "Type de gestion du thermostat de l'appoint du ballon de stockage d'ECS", Unit = "-", Min = "0", Max = "1")]
        public E_Gestion_ThermostatBallon type_gest_th_appoint { get { return gestion_appoint.type_gest_ap; } set { gestion_appoint.type_gest_ap = value; } }

        [RentaRo_Property(Title = "Statut de l'hystérésis du système de régulation de l'appoint", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Declaree_Def Statut_Delta_Theta_Appoint { get { return gestion_appoint.Statut_Delta_Theta_Appoint; } set { gestion_appoint.Statut_Delta_Theta_Appoint = value; } }

        [RentaRo_Property(Title = "Hystérésis du système de régulation de l'appoint", Unit = "K", Min = "0", Max = "20")]
        public double Delta_Theta_appoint { get { return gestion_appoint.delta_theta_ap; } set { gestion_appoint.delta_theta_ap = value; } }

        /// <summary>
        /// Example: with Type_prod_stockage set to 2, writing 0.5 sets
        /// ballon_sto_appoint.hrel_ech_ap and leaves ballon_sto unchanged. If the type is later set
        /// to 1, the getter reads ballon_sto instead, so the value it returns changes.
        /// </summary>
        [RentaRo_Property(Title = "Hauteur (relative) de l’échangeur du générateur d’appoint à partir du point inférieur de la zone zap.", Unit = "-", Min = "0", Max = "1")]
        public double hech_appoint
        {
            get
            {
                // Only the integrated tank (value 1) keeps its backup exchanger in the main tank.
                if (Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    return ballon_sto.hrel_ech_ap;
                }
                else
                {
                    return ballon_sto_appoint.hrel_ech_ap;
                }
            }

            set
            {
                if (Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    ballon_sto.hrel_ech_ap = value;
                }
                else
                {
                    ballon_sto_appoint.hrel_ech_ap = value;
                }
            }
        }

        /// <summary>
        /// Uses the same routing as hech_appoint. The zone number runs from 1 to 4 and is written
        /// into whichever tank Type_prod_stockage selects at the moment of the call.
        /// </summary>
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient l'échangeur du générateur d'appoint", Unit = "-", Min = "1", Max = "4")]
        public int z_appoint
        {
            get
            {
                if (Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    return ballon_sto.z_ap;
                }
                else
                {
                    return ballon_sto_appoint.z_ap;
                }
            }

            set
            {
                if (Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    ballon_sto.z_ap = value;
                }
                else
                {
                    ballon_sto_appoint.z_ap = value;
                }
            }
            }
            
        /// <summary>
        /// Uses the same routing again, so set Type_prod_stockage before these three properties or
        /// the values land in the other tank.
        /// </summary>
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de l'appoint", Unit = "-", Min = "1", Max = "4")]
        public int z_reg_appoint
        {
            get
            {
                if (Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    return ballon_sto.z_reg_ap;
                }
                else
                {
                    return ballon_sto_appoint.z_reg_ap;
                }
            }

            set
            {
                if (Type_prod_stockage == E_type_prod.ballon_base_plus_appoint_integre)
                {
                    ballon_sto.z_reg_ap = value;
                }
                else
                {
                    ballon_sto_appoint.z_reg_ap = value;
                }
            }
        }


        /// <summary>
        /// Always targets the separate tank and has no type check. It is still serialised when the
        /// backup is integrated.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon d'appoint", Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot_appoint{ get { return ballon_sto_appoint.V_tot; } set { ballon_sto_appoint.V_tot = value; } }

        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon d'appoint", Unit = "-", Min = "0", Max = "3")]
        public E_Valeur_Certifiee_Justifiee_Def_Ballon Valeur_Certifiee_Justifiee_Defaut_appoint { get { return ballon_sto_appoint.Valeur_Certifiee_Justifiee_Defaut; } set { ballon_sto_appoint.Valeur_Certifiee_Justifiee_Defaut = value; } }


        /// <summary>
        /// Like UA_s, this value is stored on this object and is not copied into
        /// ballon_sto_appoint.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon d'appoint", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_s_appoint { get; set; }

        [RentaRo_Property(Title = "Température maximale du ballon d'appoint", Unit = "°C", Min = "0", Max = "+infini")]
        public double Theta_Max_appoint { get { return ballon_sto_appoint.Theta_Max; } set { ballon_sto_appoint.Theta_Max = value; } }

        /// <summary>
        /// The flag for whether the backup tank is inside or outside the heated volume (0 or 1),
        /// held in ballon_sto_appoint.
        /// </summary>
        [RentaRo_Property(Title = "Stockage en volume chauffé ou hors volume chauffé ? (=0 hors volume chauffé / =1 en volume chauffé) du ballon d'appoint", Unit = "-", Min = "0", Max = "1")]
        public double b_sto_e_appoint { get { return ballon_sto_appoint.b_sto_e; } set { ballon_sto_appoint.b_sto_e = value; } }

        /// <summary>
        /// Kept out of the XML. Its fields are saved through the *_appoint properties and the
        /// routed backup properties.
        /// </summary>
        [XmlIgnore]
        internal ballon_stockage ballon_sto_appoint { get; set; }
        #endregion

        #region EnumeValeurCertifiee
        /// <summary>
        /// XmlEnum writes the numbers "0" to "2" into the XML. Both
        /// Valeur_Certifiee_Justifiee_Defaut properties use this enum.
        /// </summary>
        public enum E_Valeur_Certifiee_Justifiee_Def_Ballon
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : valeur par défaut  ")]
            Valeur_Par_Defaut_Ballon = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : valeur justifiée   ")]
            Valeur_Justifiee_Ballon = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("2 : valeur certifiée  ")]
            Valeur_Certifiee_Ballon = 2
        }

        /// <summary>
        /// The status type for both hysteresis values. The XML holds "0", "1" or "2".
        /// </summary>
        public enum E_Valeur_Declaree_Def
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet")]
            Sans_objet = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 :valeur déclarée")]
            Valeur_Declaree = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("1 : valeur par défaut")]
            Valeur_Par_Defaut = 2,
        }
        
        /// <summary>
        /// The type of Statut_faux. It has four members, written as "0" to "3" in the XML.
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
            Valeur_Saisie = 2,
            [XmlEnum("3")]
            [RentaRo_Enum("3 : valeur sélectionnée ")]
            Valeur_selectionnee = 3,
        }

        /// <summary>
        /// Drives the routing of the backup exchanger and zone properties. In this class only
        /// ballon_base_plus_appoint_integre is compared against.
        /// </summary>
        public enum E_type_prod
        {
            [XmlEnum("0")]
            [RentaRo_Enum("Sans objet")]
            sans_objet = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : Ballon base plus appoint intégré")]
            ballon_base_plus_appoint_integre = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("2 : Ballon base plus appoint dans stockage séparé")]
            ballon_base_plus_appoint_dans_stockage_separe = 2,
        }



        #endregion

        #region DonneesGenerales
        // Donnée non saisie par l'utilisateur
        [XmlIgnore]
        public RT2012.Extensions.Enums.RT_Id_FouGen_Mode1 Id_Fou_Sto => RT_Id_FouGen_Mode1.ECS;

        /// <summary>
        /// These are explicit interface members that forward to the public Index and Name. A caller
        /// that uses the interface sees the same values as the public properties.
        /// </summary>
        int NORBEMEX_Data_Generateur.Index { get { return Index; } set { Index = value; } }

        string NORBEMEX_Data_Generateur.Name { get { return Name; } set { Name = value; } }

        /// <summary>
        /// A user-entered priority for hot water, at least 1. The heating priority beside it is
        /// fixed at 1000.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité de l'ECS", Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }
       

        /// <summary>
        /// The number of identical assemblies this object stands for, at least 1.
        /// </summary>
        [RentaRo_Property(Title = "Nombre d'assemblage identique", Unit = "-", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }
       

        // Donnée non saisie par l'utilisateur
        [XmlIgnore]
        public int Idpriorite_Ch => 1000;
        #endregion

        #region PlugOut
        /// <summary>
        /// The constructor does not create this collection, so it stays null until the serialiser
        /// or a caller assigns it.
        /// </summary>
        [RentaRo_Property(Title = "Générateurs de base du ballon", Unit = "-", Min = "0", Max = "+infini")] 
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; set; }// Générateurs lies à la base


        /// <summary>
        /// This collection is also left null by the constructor.
        /// </summary>
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon", Unit = "-", Min = "0", Max = "+infini")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }// Générateurs liés à l'appoint


        /// <summary>
        /// A get-only expression body that always returns water. XmlIgnore keeps it out of the
        /// file.
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;

        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;


        /// <summary>
        /// Ignored by the XML and not created by the constructor, so it stays null until a caller
        /// assigns it.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }
        #endregion
    }
}
