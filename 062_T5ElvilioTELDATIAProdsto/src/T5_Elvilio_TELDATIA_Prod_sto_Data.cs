/*
 * Holds the input data for a domestic hot-water storage tank assembly. It stores the tank volume,
 * heat-loss coefficient and maximum temperature, the thermostat settings and zone numbers for the
 * base and auxiliary heating, and collections of base and auxiliary generators. The class has no
 * behaviour of its own: it only holds state. It is exported through MEF as an
 * IData_Production_Stockage_Extension so a host can discover it, and the XmlRoot attribute lets it
 * be XML-serialized. The RentaRo attributes attach a title, a unit, a default and bounds to each
 * input; the four XmlIgnore properties required by the interface return fixed values.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Production_Stockage;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_Elvilio_TELDATIA_Prod_sto
{
    /// <summary>
    /// Sets the XML root element name for serialization, and the Export attribute registers the
    /// class under the extension interface rather than its concrete type.
    /// </summary>
    [XmlRoot("T5_Elvilio_TELDATIA_Prod_sto")]
    [Export(typeof(IData_Production_Stockage_Extension))]
    public class T5_Elvilio_TELDATIA_Prod_sto_Data : IData_Production_Stockage_Extension, NORBEMEX_Data_Assemblage_Ballon
    {
        /// <summary>
        /// Each member is written to XML as "0" or "1" through XmlEnum, and RentaRo_EnumAttribute
        /// gives it a display label, so renaming a member does not change stored files.
        /// </summary>
        public enum E_Presence_appoint
        {
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Absence d'appoint électrique")]
            Absence_app_elec,
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Présence d'un appoint électrique")]
            Presence_app_elec,
        }

        /// <summary>
        /// Both collections are created in the constructor, so a new object starts with empty
        /// collections rather than null. XmlSerializer also calls the parameterless constructor, so
        /// a deserialized object starts the same way.
        /// </summary>
        Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;
        Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;

        E_Id_Fluide _Id_Fl_Aval;
        RT_Id_FouGen_Mode1 _Id_Fou_Sto;
        RT_Types_Fonctionnements_Generateur _Id_Fou_Gen;
        double _Theta_max_av_IGen;

        public T5_Elvilio_TELDATIA_Prod_sto_Data()
        {
            _Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
            _Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
        }

        /// <summary>
        /// Clears both collection references when the object is finalized.
        /// </summary>
        ~T5_Elvilio_TELDATIA_Prod_sto_Data()
        {
            _Source_Ballon_Base_Collection = null;
            _Source_Ballon_Appoint_Collection = null;
        }

        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                // Always returns water, whatever value the private setter stored in the backing
                // field.
                return E_Id_Fluide.Eau;
            }
            private set
            {
                _Id_Fl_Aval = value;
            }
        }
        [XmlIgnore]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto
        {
            get
            {
                // Returns the hot-water value as a constant; the backing field is written only by
                // the private setter.
                return RT_Id_FouGen_Mode1.ECS;
            }
            private set
            {
                _Id_Fou_Sto = value;
            }
        }
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Returns the hot-water operating type, independent of any stored value.
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
            private set
            {
                _Id_Fou_Gen = value;
            }
        }
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            get
            {
                // Returns a fixed 100, which is unrelated to the user-entered Theta_Max further
                // down.
                return 100;
            }
            private set
            {
                _Theta_max_av_IGen = value;
            }
        }
        /// <summary>
        /// Excluded from XML and given no initializer, so it is null until a caller assigns it.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection
        { get; set; }

        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index
        { get; set; }

        [RentaRo_Property(Title = "Nom du composant")]
        public string Name
        { get; set; }

        /// <summary>
        /// Defaults to 1 with a minimum of 1, so at least one assembly is always counted.
        /// </summary>
        [RentaRo_Property(Title = "Nombre d'assemblages strictement identiques à considérer au niveau de la génération", Value = "1", Min="1")]
        public int Rdim
        { get; set; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        public int Idpriorite_Ch
        { get; set; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs
        { get; set; }

        [RentaRo_Property(Title = "Générateurs d'appoint du ballon")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
        {
            get
            {
                return _Source_Ballon_Appoint_Collection;
            }

            set
            {
                _Source_Ballon_Appoint_Collection = value;
            }
        }

        [RentaRo_Property(Title = "Générateurs de base du ballon")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
        {
            get
            {
                return _Source_Ballon_Base_Collection;
            }

            set
            {
                _Source_Ballon_Base_Collection = value;
            }
        }

        /// <summary>
        /// Like the other numeric inputs, the RentaRo Value and Min are strings: here the default
        /// is 0 litres and the lower bound is 0.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon", Unit = "L", Value = "0", Min = "0")]
        public double V_tot
        { get; set; }

        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon", Value = "0")]
        public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut
        { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermique du ballon", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_S
        { get; set; }

        [RentaRo_Property(Title = "Température maximale du ballon", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max
        { get; set; }

        /// <summary>
        /// The RentaRo_Group label "Gestion/Régulation de la base" sits on this property, which
        /// opens the base thermostat settings.
        /// </summary>
        [RentaRo_Group("Gestion/Régulation de la base")]
        [RentaRo_Property(Title = "Type de gestion du thermostat de la base du ballon de stockage d'ECS (inutile dans le cas d'une boucle solaire)", Value = "0")]
        public RT_Gestion_Thermostat_Ballon type_gest_th_base
        { get; set; }

        [RentaRo_Property(Title = "Choix du type de valeur pour l'hystérésis de la base", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Base
        { get; set; }

        [RentaRo_Property(Title = "Hystérésis du thermostat de la base (inutile dans le cas d'une boucle solaire)", Unit = "°C", Value = "0", Min = "0")]
        public double Delta_Theta_base
        { get; set; }

        /// <summary>
        /// Has only a lower bound of 1, unlike the auxiliary zone numbers, which are limited to 1
        /// to 4.
        /// </summary>
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de la base (inutile dans le cas d'une boucle solaire)", Value = "1", Min = "1")]
        public int z_reg_base
        { get; set; }

        [RentaRo_Property(Title = "Statut de la fraction effective du ballon chauffée par l'appoint", Value = "0", Min = "0", Max = "1")]
        public RT_Valeur_Saisie_Defaut Statut_faux
        { get; set; }

        /// <summary>
        /// The default string "0,5" uses a comma as the decimal separator and stands for half the
        /// tank. The value is bounded between 0 and 1.
        /// </summary>
        [RentaRo_Property(Title = "Fraction effective du ballon chauffée par l'appoint", Value = "0,5", Min = "0", Max = "1")]
        public double f_aux
        { get; set; }

        /// <summary>
        /// The second RentaRo_Group label sits here and opens the auxiliary thermostat settings.
        /// </summary>
        [RentaRo_Group("Gestion/Régulation de l'appoint")]
        [RentaRo_Property(Title = "Type de gestion du thermostat de l'appoint du ballon de stockage d'ECS", Value = "0")]
        public RT_Gestion_Thermostat_Ballon type_gest_th_appoint
        { get; set; }

        [RentaRo_Property(Title = "Choix du type de valeur pour l'hystérésis du ballon pour l'appoint", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Appoint
        { get; set; }

        [RentaRo_Property(Title = "Hystérésis du thermostat de l'appoint", Unit = "°C", Value = "0", Min = "0")]
        public double Delta_Theta_appoint
        { get; set; }

        /// <summary>
        /// Defaults to zone 2 within the range 1 to 4, while the auxiliary regulation zone below
        /// defaults to zone 1.
        /// </summary>
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient l'élément chauffant et le thermostat de l'appoint", Value = "2", Min = "1", Max = "4")]
        public int z_appoint
        { get; set; }

        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de l'appoint", Value = "1", Min = "1", Max = "4")]
        public int z_reg_appoint
        { get; set; }

        /// <summary>
        /// Stored in XML as "0" for absence or "1" for presence, through the XmlEnum values of
        /// E_Presence_appoint.
        /// </summary>
        [RentaRo_Property(Title = "Présence ou absence d'un appoint électrique", Unit = "-", Value = "0")]
        public E_Presence_appoint Appoint_elec
        { get; set; }
    }
}
