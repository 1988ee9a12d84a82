/*
 * Holds the inputs of an upstream source model, exported through MEF as an
 * IData_Source_Amont_Extension and read from or written to XML under the root T5_ELTEDOR_MYRIADE.
 * Many properties forward to three sub-objects created by the constructor: a storage tank, a
 * ventilation loop and a grey-water loop. Every such getter and setter therefore needs the
 * constructor to have run first, which XmlSerializer does before setting values. The grey-water
 * emitter table is edited as a rectangular array and travels in XML as a string, with ECS_EG_DTO
 * turning eaux_grises.ecs into rows of numbers and back through four converters. The fluid and
 * source kinds are fixed constants and are not stored.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text;

using RentaRo;
using T5_Eaux_grises;

using RT2012.Extensions;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// Export lets a MEF container find this class under the IData_Source_Amont_Extension contract,
    /// and XmlRoot sets the element name used for the whole object.
    /// </summary>
    [XmlRootAttribute("T5_ELTEDOR_MYRIADE")]
    [Export(typeof(RT2012.Extensions.IData_Source_Amont_Extension))]
    public class T5_ELTEDOR_MYRIADE_Data : IData_Source_Amont_Extension
    {
        #region Enumeration

        /// <summary>
        /// Codes run 0 default, 1 justified, 2 certified, the reverse of
        /// E_Valeur_Certifiee_Justifiee_Def below, so casting a value from one enum to the other
        /// swaps certified and default.
        /// </summary>
        public enum E_Valeur_Certifiee_Justifiee_Def_Ballon
        {
            [RentaRo_Enum("0 : valeur par défaut  ")]
            [XmlEnumAttribute("0")]
            Valeur_Par_Defaut_Ballon = 0,

            [RentaRo_Enum("1 : valeur justifiée   ")]
            [XmlEnumAttribute("1")]
            Valeur_Justifiee_Ballon = 1,

            [RentaRo_Enum("2 : valeur certifiée  ")]
            [XmlEnumAttribute("2")]
            Valeur_Certifiee_Ballon = 2
        };

        /// <summary>
        /// Values start at 1, with no Sans_objet member, unlike the other enums here.
        /// </summary>
        public enum E_type_prod
        {
            [RentaRo_Enum("1 : Ballon base plus appoint intégré")]
            [XmlEnumAttribute("1")]
            ballon_base_plus_appoint_integre = 1,

            [RentaRo_Enum("2 : Ballon base plus appoint dans stockage séparé")]
            [XmlEnumAttribute("2")]
            ballon_base_plus_appoint_dans_stockage_separe = 2
        };

        /// <summary>
        /// Members carry no explicit values, so they take 0, 1 and 2 in declaration order, matching
        /// their XmlEnum codes; inserting a member in the middle would shift the numbers but not
        /// the codes.
        /// </summary>
        public enum E_Systeme_Thermo_Ecs
        {
            [System.Xml.Serialization.XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet ")]
            Sans_objet,

            [System.Xml.Serialization.XmlEnum("1")]
            [RentaRo_Enum("1 : Pac air extérieur / eau ")]
            Pac_air_exterieur_eau,

            [System.Xml.Serialization.XmlEnum("2")]
            [RentaRo_Enum("2 : Pac air ambiant / eau ")]
            Pac_air_ambiant_eau
        };

        /// <summary>
        /// Each code equals the number of temperatures listed in its text, one more per step; code
        /// 3, for example, lists 2.5, 7.5 and 12.5 °C. Values are implicit, 0 to 4 in declaration
        /// order.
        /// </summary>
        public enum E_Temperatures_Amont_Eau_Eau_Haute_Temperature
        {
            [XmlEnum("0")]
            Sans_objet,

            [RentaRo_Enum("7.5°C")]
            [XmlEnum("1")]
            Sept_et_demi_celsius,

            [XmlEnum("2")]
            [RentaRo_Enum("2.5°C, 7.5°C")]
            deux_et_demi_et_sept_et_demi_celsius,

            [RentaRo_Enum("2.5°C, 7.5°C, 12.5°C")]
            [XmlEnum("3")]
            deux_et_demi_et_sept_et_demi_et_douze_et_demi_celsius,

            [XmlEnum("4")]
            [RentaRo_Enum("2.5°C, 7.5°C, 12.5°C, 17.5°C")]
            deux_et_demi_sept_et_demi_douze_et_demi_et_dix_sept_et_demi_celsius
        }

        /// <summary>
        /// Same pattern with up to five temperatures, appended in the order 45, 60, 30, 35, 50 °C
        /// rather than ascending, so code 3 means 45, 60 and 30 °C.
        /// </summary>
        public enum E_Temperatures_Aval_Air_Eau_haute_temperature
        {
            [XmlEnum("0")]
            Sans_objet,

            [RentaRo_Enum("45°C")]
            [XmlEnum("1")]
            Quarante_cinq_celsius,

            [RentaRo_Enum("45°C, 60°C")]
            [XmlEnum("2")]
            Quarante_cinq_celsius_Soixante_celsius,

            [XmlEnum("3")]
            [RentaRo_Enum("45°C, 60°C, 30°C")]
            Quarante_cinq_celsius_Soixante_celsius_Trente_celsius,

            [RentaRo_Enum("45°C, 60°C, 30°C, 35°C")]
            [XmlEnum("4")]
            Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius,

            [RentaRo_Enum("45°C, 60°C, 30°C, 35°C, 50°C")]
            [XmlEnum("5")]
            Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius_Cinquante_celsius
        };

        /// <summary>
        /// Inside this class the name E_Emetteur resolves to this nested type, which hides the
        /// namespace-level enum of the same name. They are distinct types, so passing one where the
        /// other is expected needs an explicit cast.
        /// </summary>
        public enum E_Emetteur
        {
            [XmlEnum("0")]
            Sans_objet = 0,

            [XmlEnum("1")]
            [RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
            Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte = 1,

            [XmlEnum("2")]
            [RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissant d'inertie moyenne")]
            Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne = 2,

            [XmlEnum("3")]
            [RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissant d'inertie faible")]
            VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible = 3,

            [XmlEnum("4")]
            [RentaRo_Enum("Systèmes à air")]
            systemes_a_air = 4
        }

        public enum E_Valeur_Certifiee_Justifiee_Def
        {
            [System.Xml.Serialization.XmlEnum("0")]
            [RentaRo_Enum("0 : Valeur certifiée   ")]
            Valeur_Certifiee = 0,

            [System.Xml.Serialization.XmlEnum("1")]
            [RentaRo_Enum("1 : Valeur justifiée   ")]
            Valeur_Justifiee = 1,

            [System.Xml.Serialization.XmlEnum("2")]
            [RentaRo_Enum("2 : Valeur par défaut   ")]
            Valeur_Par_Defaut = 2
        };

        public enum E_Gestion_ThermostatBallon
        {
            [System.Xml.Serialization.XmlEnum("0")]
            [RentaRo_Enum("0 : Chauffage permanent")]
            Chauffage_Permanent = 0,

            [System.Xml.Serialization.XmlEnum("1")]
            [RentaRo_Enum("1 : Chauffage de nuit ")]
            Chauffage_De_Nuit = 1
        };

        public enum E_Fonctionnement_Comp
        {
            [System.Xml.Serialization.XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet")]
            Sans_objet = 0,

            [System.Xml.Serialization.XmlEnum("1")]
            [RentaRo_Enum("1 : le compresseur fonctionne de façon continue ")]
            Fonctionnement_mode_continu_compresseur = 1,

            [System.Xml.Serialization.XmlEnum("2")]
            [RentaRo_Enum("2 : le compresseur fonctionne en cycle marche arrêt ")]
            Fonctionnement_cycle_marche_arret_compresseur = 2
        };

        public enum E_Valeur_Saisie_Def
        {
            [System.Xml.Serialization.XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet")]
            Sans_objet = 0,

            [System.Xml.Serialization.XmlEnum("1")]
            [RentaRo_Enum("1 : valeur par défaut ")]
            Valeur_Par_Defaut = 1,

            [System.Xml.Serialization.XmlEnum("2")]
            [RentaRo_Enum("2 : valeur saisie ")]
            Valeur_Saisie = 2
            
        };

        /// <summary>
        /// Same codes as the namespace-level E_Existe_Valeur_Certifiee; its first member is spelled
        /// sans_objet in lower case.
        /// </summary>
        public enum E_Ex_Valeur_Certifiee
        {
            [System.Xml.Serialization.XmlEnum("0")]
            [RentaRo_Enum("0 : Sans objet ")]
            sans_objet = 0,

            [System.Xml.Serialization.XmlEnum("1")]
            [RentaRo_Enum("Valeur de performance certifiée ou mesurée")]
            Val_Perf_Certifiee_ou_Mesuree = 1,

            [System.Xml.Serialization.XmlEnum("2")]
            [RentaRo_Enum("Aucune valeur de performance certifiée ou mesurée")]
            Aucune_Val_Per_Certifiee_ou_Mesuree = 2
            
        };

        public enum E_Presence_Echangeur
        {
            [RentaRo_Enum("Sans échangeur")]
            [XmlEnum("0")]
            Sans_Echangeur = 0,

            [RentaRo_Enum("Avec échangeur")]
            [XmlEnum("1")]
            Avec_Echangeur = 1
        }

        /// <summary>
        /// This is the type of Type_recup_EG below, whose getter and setter pass values to and from
        /// eaux_grises.Type_recup_EG with no cast.
        /// </summary>
        public enum E_type_recup_EG
        {
            [RentaRo_Enum("Aucune")]
            [XmlEnum("0")]
            Aucune = 0,

            [RentaRo_Enum("Récupération instantanée")]
            [XmlEnum("1")]
            Recuperation_instantanee = 1,

            [RentaRo_Enum("Récupération avec stockage")]
            [XmlEnum("2")]
            Recuperation_stockage = 2
        }
        #endregion

        #region Import

        // * Identification
        // Mettre un identifiant unique pour l'objet
        [RentaRo_Property(Title = "Identificateur unique de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }

        // Mettre un nom pour l'objet
        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        /// <summary>
        /// Stored on this object itself, like the other auto-properties here, and not forwarded to
        /// a sub-object.
        /// </summary>
        [RentaRo_Property(Title = "Ecart de température aux bornes de l'évaporateur en mode chauffage", Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Delta_Theta_Evap_Ch { get; set; }

        /// <summary>
        /// Not serialized itself; its values reach XML through the V_tot, UA_s and Theta_Max
        /// properties that forward to it.
        /// </summary>
        [XmlIgnore]
        internal ballon ballon_sto { get; set; }

        [RentaRo_Property(Title = "Utilisation d'eau glycolée comme fluide du ballon tampon", Unit = "-", Min = "-", Max = "-")]
        public RT_Oui_Non Is_eau_glycolee { get; set; }
        #region Boucle ventilation

        /// <summary>
        /// Reading or writing this before ballon_sto exists throws a NullReferenceException. The
        /// constructor creates ballon_sto, so the value lives in the tank object and not in a field
        /// here.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon de stockage d'énergie", Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot { get { return ballon_sto.V_tot; } set { ballon_sto.V_tot = value; } }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon de stockage d'énergie", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_s { get { return ballon_sto.UA_s; } set { ballon_sto.UA_s = value; } }

        [RentaRo_Property(Title = "Température maximale du ballon de stockage d'énergie", Unit = "°C", Min = "0", Max = "+infini")]
        public double Theta_Max { get { return ballon_sto.Theta_Max; } set { ballon_sto.Theta_Max = value; } }

        [RentaRo_Property(Title = "Présence d'un échangeur eau de ville dans le ballon", Unit = "-", Min = "-", Max = "-")]
        public RT_Oui_Non Is_recup_eau_de_ville { get; set; }

        [RentaRo_Property(Title = "Coefficient d'échange thermique de l'échangeur eau de ville /ballon de stockage d'énergie", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_ech_eaudeville { get; set; }

        /// <summary>
        /// Same scheme as ballon_sto: hidden from XML, with P_pompe_C4, Q_eau, L_CTA and
        /// U_boucle_ventil forwarding into it.
        /// </summary>
        [XmlIgnore]
        internal boucle_ventilation ventilation { get; set; }

        [RentaRo_Property(Title = "Présence de récupération sur l'air extrait", Unit = "-", Min = "-", Max = "-")]
        public RT_Oui_Non Is_recup_ventilation { get; set; }

        [RentaRo_Property(Title = "Id de la CTA connecté à la source amont", Unit = "-", Min = "0", Max = "+infini")]
        public int Id_DF_SF_Extraction { get; set; }

        [RentaRo_Property(Title = "Boucle ventilation : Puissance du circulateur", Unit = "W", Min = "0", Max = "+infini")]
        public double P_pompe_C4 { get { return ventilation.P_pompe_C4; } set { ventilation.P_pompe_C4 = value; } }

        [RentaRo_Property(Title = "Boucle ventilation : Débit d'eau circulant dans la boucle de ventilation", Unit = "m3/h", Min = "0", Max = "+infini")]
        public double Q_eau { get { return ventilation.Q_eau; } set { ventilation.Q_eau = value; } }

        /// <summary>
        /// Statut_Eff and Eff stay on this object and, unlike the other loop values, are not
        /// forwarded to ventilation. Statut_Eff's declared range is 0 to 2, Eff's is 0 to 1.
        /// </summary>
        [RentaRo_Property(Title = "Boucle ventilation : Efficacité de l'échangeur sur air extrait", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_Eff { get; set; }

        [RentaRo_Property(Title = "Boucle ventilation : Efficacité de l'échangeur sur l'air extrait", Unit = "-", Min = "0", Max = "1")]
        public double Eff { get; set; }

        [RentaRo_Property(Title = "Boucle ventilation : Longueur de distribution de la CTA au ballon tampon hors volume chauffé", Unit = "m", Min = "0", Max = "+infini")]
        public double L_CTA { get { return ventilation.L_CTA; } set { ventilation.L_CTA = value; } }

        [RentaRo_Property(Title = "Boucle ventilation : Coefficients de pertes linéiques de la distribution de la CTA au ballon tampon hors volume chauffé", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double U_boucle_ventil { get { return ventilation.U_boucle_ventil; } set { ventilation.U_boucle_ventil = value; } }

        #endregion
        #region Boucle Eaux grises

        /// <summary>
        /// Public but hidden from XML. Its recovery type, pump, flow, exchanger, tank and pipe
        /// values serialize through the forwarding properties below, and its ecs table through
        /// ECS_EG_DTO.
        /// </summary>
        [XmlIgnore]
        public boucle_EG eaux_grises { get; set; }

        [RentaRo_Property(Title = "Type de récupération eaux grises : 0:Aucun, 1:Récupération instantanée, 2:Récupération avec stockage", Unit = "-", Min = "0", Max = "2")]
        public E_type_recup_EG Type_recup_EG { get { return eaux_grises.Type_recup_EG; } set { eaux_grises.Type_recup_EG = value; } }

        [RentaRo_Property(Title = "Boucle Eaux grises : Puissance du circulateur", Unit = "W", Min = "0", Max = "+infini")]
        public double P_pompe_EG { get { return eaux_grises.P_pompe_EG; } set { eaux_grises.P_pompe_EG = value; } }

        [RentaRo_Property(Title = "Boucle Eaux grises : Débit de la boucle de récupération d'eaux grises", Unit = "m3/h", Min = "0", Max = "+infini")]
        public double Q_eau_EG { get { return eaux_grises.Q_eau_EG; } set { eaux_grises.Q_eau_EG = value; } }

        [RentaRo_Property(Title = "Boucle Eaux grises : Coefficient d'échange de l'échangeur d'eaux grises", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_EG { get { return eaux_grises.UA_EG; } set { eaux_grises.UA_EG = value; } }

        /// <summary>
        /// UA_cuve_EG and V_cuve_EG forward to members named UA_cuve and V_cuve, so the XML element
        /// names differ from the sub-object's member names.
        /// </summary>
        [RentaRo_Property(Title = "Boucle Eaux grises : Coefficient de perte de la cuve ", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_cuve_EG { get { return eaux_grises.UA_cuve; } set { eaux_grises.UA_cuve = value; } }

        [RentaRo_Property(Title = "Boucle Eaux grises : Volume de la cuve contenant l'échangeur ", Unit = "l", Min = "0", Max = "+infini")]
        public double V_cuve_EG { get { return eaux_grises.V_cuve; } set { eaux_grises.V_cuve = value; } }

        [RentaRo_Property(Title = "Boucle Eaux grises : Coefficient de perte linéaire des conduites horizontales d'eaux usées", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double Ul { get { return eaux_grises.Ul; } set { eaux_grises.Ul = value; } }

        [RentaRo_Property(Title = "Boucle Eaux grises : Longueur des réseaux d’eaux usées horizontaux", Unit = "m", Min = "0", Max = "+infini")]
        public double Lcanal_hor { get { return eaux_grises.Lcanal_hor; } set { eaux_grises.Lcanal_hor = value; } }

        /// <summary>
        /// Eff_nom and C_trans are kept on this object, not in eaux_grises.
        /// </summary>
        [RentaRo_Property(Title = "Boucle Eaux grises : efficacité nominale du récupérateur de chaleur instantané. ", Unit = "-", Min = "0", Max = "1")]
        public double Eff_nom { get; set; }

        [RentaRo_Property(Title = "Boucle Eaux grises : coefficient de phase transitoire, qui prend en compte le temps de chauffe de l’échangeur instantané.", Unit = "-", Min = "0", Max = "1")]
        public double C_trans { get; set; }


        /// <summary>
        /// XmlSerializer cannot handle a rectangular double[,], so this property is skipped and its
        /// content goes to XML as text through ECS_EG_DTO. Each get builds a new array from
        /// eaux_grises.ecs, and each set replaces eaux_grises.ecs with a new object. Editing an
        /// element of a returned array therefore changes nothing until the array is assigned back.
        /// </summary>
        [XmlIgnore] //Pour ne pas serializer ECS_EG mais ECS_EG_DTO
        [RentaRo_Property(Title = "Boucle Eaux grises : Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] ECS_EG { get { return ConvertEauxgrisesToDouble2DArray(eaux_grises.ecs); } set { eaux_grises.ecs = ConvertDouble2DArrayToEauxGrises(value); } }

        // Utilisation d'un champ pour contenir la version sérialisée de cette propriété, en utilisant la version sérialisée de la classe metier imbriquée.
        [System.Xml.Serialization.XmlElement("ECS_EG")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Advanced)]
        public string ECS_EG_DTO
        {
            // Serializing reads ECS_EG, so the XML holds the table rebuilt from eaux_grises.ecs,
            // in the space and semicolon layout of ConvertDouble2DArrayToString.
            get { return ConvertDouble2DArrayToString(ECS_EG); }
            // Deserializing parses the text and then goes through the ECS_EG setter, so a table
            // narrower than ten columns throws the ArgumentException of
            // ConvertDouble2DArrayToEauxGrises here. An empty element parses to one row of zero
            // columns and throws the same way.
            set { ECS_EG = ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Rebuilds the grey-water emitter model from a table with one row per group. Column 0
        /// holds the usage code, column 1 the surface, and each emitter then takes eight columns
        /// starting at column 2. Rows must have at least ten columns, enough for one emitter.
        /// </summary>
        private Eauxgrises ConvertDouble2DArrayToEauxGrises(double[,] value)
        {
            Eauxgrises ballon_ECS_EG = new Eauxgrises();
            // GetUpperBound(1) is the column count minus one, so any table with fewer than ten
            // columns, including an empty one, is rejected before a group is built.
            if (value.GetUpperBound(1) < 9)
            {
                throw new System.ArgumentException("L'émetteur d'ECS pour l'eaux grises n'a pas été saisi correctement. ", "ECS_EG");
            }
            else
            {

                // Each row adds one group, which is then addressed by the row index i; that holds
                // as long as Groupe_Collection is empty when the loop starts.
                for (int i = 0; i <= value.GetUpperBound(0); i++)
                {
                    ballon_ECS_EG.Groupe_Collection.Add(new groupe());
                    // The usage code is cast straight to Eauxgrises.E_Usage_zone, so 2.0 becomes
                    // member 2 and a fractional value is truncated.
                    ballon_ECS_EG.Groupe_Collection[i].Usage = (Eauxgrises.E_Usage_zone)value[i, 0];
                    ballon_ECS_EG.Groupe_Collection[i].SHAB = value[i, 1];
                    ballon_ECS_EG.Groupe_Collection[i].SURT = value[i, 1];

                    // j is the last emitter index, (upper bound - 1) / 8 - 1 with integer
                    // division. Ten columns give (9 - 1) / 8 - 1 = 0, one emitter in columns 2 to
                    // 9. Eighteen give (17 - 1) / 8 - 1 = 1, two emitters, the second in columns
                    // 10 to 17. Columns left over past a full block of eight are ignored.
                    for (int j = (value.GetUpperBound(1) - 1) / 8 - 1, k = 0; k <= j; k++)
                    {
                        // Emitter k is added and then addressed as Emetteur_ECS_Collection[k],
                        // which likewise needs the new group's collection to start empty.
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Add(new emetteur_ECS());
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].Rat_em_e = value[i, 8 * k + 2];
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].nb_lgt_gr_em_e = (int)value[i, 8 * k + 3];
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].nu_gr_em_e = value[i, 8 * k + 3];
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].id_corr_em_e = (int)value[i, 8 * k + 4];
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].part_em_e_melangeurs = value[i, 8 * k + 5];
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].part_em_e_mitigeur_thermo = value[i, 8 * k + 6];
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].part_em_e_temporisateur = value[i, 8 * k + 7];
                        // app_ecs goes through int before the enum cast, so 3.7 becomes 3.
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].app_ecs = (Eauxgrises.E_Type_Appareil_San)(int)value[i, 8 * k + 8];
                        ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].corr_util = value[i, 8 * k + 9];

                    }

                }
                return ballon_ECS_EG;
            }
        }


        /// <summary>
        /// Builds the table from the model, with one row per group. The width is two plus eight
        /// columns for each emitter of the group that has the most emitters. Example: groups with 1
        /// and 2 emitters give a 2 by 18 array, and the first row's columns 10 to 17 stay 0.
        /// </summary>
        private double[,] ConvertEauxgrisesToDouble2DArray(Eauxgrises ballon_ECS_EG)
        {
            int max = 0;
            for (int k = 0; k < ballon_ECS_EG.Groupe_Collection.Count; k++)
            {
                if (max < ballon_ECS_EG.Groupe_Collection[k].Emetteur_ECS_Collection.Count)
                {
                    max = ballon_ECS_EG.Groupe_Collection[k].Emetteur_ECS_Collection.Count;
                }
            }
            double[,] ECS_EG = new double[ballon_ECS_EG.Groupe_Collection.Count, 2 + max * 8];
            for (int i = 0; i <= ECS_EG.GetUpperBound(0); i++)
            {
                ECS_EG[i, 0] = (int)ballon_ECS_EG.Groupe_Collection[i].Usage;
                ECS_EG[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SHAB;
                ECS_EG[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SURT;
                // j comes from the array width, which is the same for every row, so the second
                // condition stops at the row's own emitter count. A group with fewer emitters than
                // max leaves its remaining columns at 0.
                for (int j = (ECS_EG.GetUpperBound(1) - 1) / 8 - 1, k = 0; k <= j && k < ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count; k++)
                {
                    ECS_EG[i, 8 * k + 2] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].Rat_em_e;
                    ECS_EG[i, 8 * k + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].nb_lgt_gr_em_e;
                    ECS_EG[i, 8 * k + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].nu_gr_em_e;
                    ECS_EG[i, 8 * k + 4] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].id_corr_em_e;
                    ECS_EG[i, 8 * k + 5] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].part_em_e_melangeurs;
                    ECS_EG[i, 8 * k + 6] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].part_em_e_mitigeur_thermo;
                    ECS_EG[i, 8 * k + 7] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].part_em_e_temporisateur;
                    ECS_EG[i, 8 * k + 8] = (int)ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].app_ecs;
                    ECS_EG[i, 8 * k + 9] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[k].corr_util;

                }

            }
            return ECS_EG;
        }


        /// <summary>
        /// Parses the ECS_EG_DTO text, with ';' separating rows and spaces separating numbers.
        /// Empty entries are dropped, so repeated or trailing spaces add no cells. Example: "1 2 ;3
        /// 4" gives rows ["1","2"] and ["3","4"], hence a 2 by 2 array.
        /// </summary>
        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            string[] strLignes = anArray.Split(new char[] { ';' });
            List<string[]> listLignes = new List<string[]>();
            foreach(string chLigne in strLignes)
            {
                listLignes.Add(chLigne.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            // Split always returns at least one element, so Max never sees an empty sequence. The
            // width is the longest row, so shorter rows end padded with 0. A trailing ';' adds an
            // empty row of zeros, because the row count comes from strLignes.
            int colCount = listLignes.Select(column => column.Count()).Max();
            double[,] res = new double[strLignes.Count(), colCount];

            int i = 0;
            foreach(string[] ligne in listLignes)
            {
                int j = 0;
                foreach(string e in ligne)
                {
                    // Commas become dots and the value is parsed with the invariant culture, so
                    // "2,5" and "2.5" both read as 2.5 whatever the machine's locale. Any other
                    // non-numeric token makes double.Parse throw a FormatException.
                    res[i,j] = double.Parse(e.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }
            return res;
        }
        /// <summary>
        /// Writes each value in invariant-culture form followed by a space, and closes each row
        /// with a ';'. Example: the 2 by 2 array [[1, 2], [3, 4]] first builds "1 2 ;3 4 ;".
        /// </summary>
        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            StringBuilder s = new StringBuilder();
            for (int j = 0; j <= anArray.GetUpperBound(0); j++)
            {
                for (int i = 0; i <= anArray.GetUpperBound(1); i++)
                {
                    s.Append(anArray[j, i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                s.Append(";");
            }
            // Drops the final " ;" pair, so the example above ends as "1 2 ;3 4" with no trailing
            // separator. A matrix with no rows gives null, so no element is written.
            if (s.Length < 2)
            {
                return null;
            }
            s = s.Remove(s.Length - 2, 2);
            return s.ToString();
        }


        #endregion


        // source amont
        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont
        {
            // These values are fixed here and not read from XML: the generators draw the water (or
            // glycol water) of the source tank, as its engine's Id_Fl_Amont (1) says.
            get { return RT_Type_Fluide.Eau; }
        }

        /// <summary>
        /// Like Id_Fl_Amont, these are read-only constants skipped by XML: the air source is always
        /// exterior air and the water source always Autre, whatever the inputs.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Source_Amont_Air Source_Amont_Air
        {
            get { return RT_Types_Source_Amont_Air.Air_Exterieur; }
        }

        [XmlIgnore]
        public RT_Source_Amont_Eau Source_Amont_Eau
        {
            get { return RT_Source_Amont_Eau.Autre; }
        }

        /// <summary>
        /// The order among the three sub-objects does not matter, but all must exist before the
        /// first forwarding property is used. Assigning a new eaux_grises later discards any values
        /// already forwarded into the old one.
        /// </summary>
        public T5_ELTEDOR_MYRIADE_Data()
        {
            ballon_sto = new ballon();
            ventilation = new boucle_ventilation();
            //EG
            eaux_grises = new boucle_EG();
            
        }


        #endregion
    }
}
