/*
 * Holds the inputs for a hot-water storage tank that is fed by base generators, auxiliary
 * generators, solar collectors and a heat pump choice. It is exported as an
 * IData_Production_Stockage_Extension for discovery and read from or written to XML under the
 * T5_BralaVio_Selbevo root. The RT2012-side values (fluid, priorities, maximum temperature) are
 * marked XmlIgnore and have private setters, so only the constructor sets them and a loaded file
 * never changes them. The remaining public properties are user inputs whose titles, units and
 * ranges are carried by RentaRo_Property.
 */
using System;
using System.ComponentModel.Composition;
using System.Collections.Generic;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Production_Stockage;

namespace T5_BralaVio_Selbevo
{
    /// <summary>
    /// Properties without XmlIgnore become child elements of this root, and the Export attribute is
    /// what lets the host find this class through the extension interface.
    /// </summary>
    [XmlRoot("T5_BralaVio_Selbevo")]
    [Export(typeof(IData_Production_Stockage_Extension))]
    public class T5_BralaVio_Selbevo_Data : IData_Production_Stockage_Extension, NORBEMEX_Data_Assemblage_Ballon
    {
        #region class data (déclaration)
        /// <summary>
        /// XmlEnum writes each member as its digit instead of its name, and because no values are
        /// assigned, the members take 0, 1 and 2 in declaration order, matching those digits.
        /// </summary>
        public enum E_type_appoint
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : appoint_electrique_ballon")]
            appoint_electrique_ballon,

            [XmlEnum("1")]
            [RentaRo_Enum("1 : appoint_combustion_en_serie")]            
            appoint_combustion_serie,

            [XmlEnum("2")]
            [RentaRo_Enum("2 : appoint_combustion_en_parallele")]
            appoint_combustion_parallele
        }
        /// <summary>
        /// No member maps to 0, so the constructor gives Type_PAC the lowest declared model until
        /// another one is assigned.
        /// </summary>
        public enum EType_PAC
        {
            [XmlEnum("1")]
            [RentaRo_Enum("1 : PAC10kW")]
            PAC_10kw = 1,

            [XmlEnum("2")]
            [RentaRo_Enum("2 : PAC15kW")]
            PAC_15kw = 2,

            [XmlEnum("3")]
            [RentaRo_Enum("3 : PAC23kW")]
            PAC_23kw = 3,

            [XmlEnum("4")]
            [RentaRo_Enum("4 : PAC2x10kW")]
            PAC_2x10kw = 4,

            [XmlEnum("5")]
            [RentaRo_Enum("5 : PAC2x15kW")]
            PAC_2x15kw = 5,

            [XmlEnum("6")]
            [RentaRo_Enum("6 : PAC2x23kW")]
            PAC_2x23kw = 6
        }

        /// <summary>
        /// This is a separate type from E_statut_donnee_UA_solaire with the same members and
        /// digits, so the tank and the solar tank statuses are written with the same XML text but
        /// cannot be assigned to each other without a cast.
        /// </summary>
        public enum E_statut_donnee_UA
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Valeur certifiée")]
            Valeur_certifiee_ballon = 0,

            [XmlEnum("1")]
            [RentaRo_Enum("1 : Valeur justifiée")]
            Valeur_justifiee_ballon = 1,

            [XmlEnum("2")]
            [RentaRo_Enum("2 : Valeur par défaut")]
            Valeur_par_defaut_ballon = 2
        }

        public enum E_statut_donnee_UA_solaire
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Valeur certifiée")]
            Valeur_certifiee_ballon = 0,

            [XmlEnum("1")]
            [RentaRo_Enum("1 : Valeur justifiée")]
            Valeur_justifiee_ballon = 1,

            [XmlEnum("2")]
            [RentaRo_Enum("2 : Valeur par défaut")]
            Valeur_par_defaut_ballon = 2
        }

        public enum ESolaire_direct
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : sans_solaire_direct")]
            sans_solaire_direct = 0,

            [XmlEnum("1")]
            [RentaRo_Enum("1 : solaire_direct_possible")]
            solaire_direct_possible = 1,
        }

        #endregion

        #region class data (implémentation)
        //COMETH
        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index { get; set; }

        /// <summary>
        /// Name has no default, so it is null on a new instance until a value is set or loaded.
        /// </summary>
        [RentaRo_Property(Title = "Nom du composant")]
        public string Name { get; set; }

        /// <summary>
        /// Rdim is not set in the constructor, so it starts at 0 until a value is set or loaded.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques")]
        public int Rdim { get; set; }


        //RT2012
        private int _Idpriorite_Ch;
        /// <summary>
        /// The constructor sets this to 99, and XmlIgnore plus the private setter keep that value
        /// across loading.
        /// </summary>
        [XmlIgnore]
        public int Idpriorite_Ch { get { return _Idpriorite_Ch; } private set { _Idpriorite_Ch = value; } }

        /// <summary>
        /// The constructor sets this to 1, below the heating value of 99.
        /// </summary>
        private int _Idpriorite_Ecs;
        [XmlIgnore]
        public int Idpriorite_Ecs { get { return _Idpriorite_Ecs; } private set { _Idpriorite_Ecs = value; } }

        /// <summary>
        /// This is fixed to E_Id_Fluide.Eau by the constructor.
        /// </summary>
        private E_Id_Fluide _Id_Fl_Aval;
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval { get { return _Id_Fl_Aval; } private set { _Id_Fl_Aval = value; } }

        /// <summary>
        /// Reading this casts Id_Fou_Sto to RT_Types_Fonctionnements_Generateur by its underlying
        /// integer. Writing it goes through Id_Fou_Sto's private setter into _Id_Fou_Sto, a field
        /// the getters here never read.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return (RT_Types_Fonctionnements_Generateur)Id_Fou_Sto;
            }
            set
            {
                Id_Fou_Sto = (RT2012.Extensions.Enums.RT_Id_FouGen_Mode1)value;
            }
        }

        private RT2012.Extensions.Enums.RT_Id_FouGen_Mode1 _Id_Fou_Sto;
        /// <summary>
        /// The getter always returns ECS, whatever was stored in the field, so this component
        /// always declares itself as storage.
        /// </summary>
        [XmlIgnore]
        public RT2012.Extensions.Enums.RT_Id_FouGen_Mode1 Id_Fou_Sto { get { return RT2012.Extensions.Enums.RT_Id_FouGen_Mode1.ECS; } private set { _Id_Fou_Sto = value; } }

        /// <summary>
        /// The constructor sets this to 70.0, the same figure as the Min declared on theta_b_max.
        /// </summary>
        private double _Theta_max_av_IGen;
        [XmlIgnore]
        public double Theta_max_av_IGen { get { return _Theta_max_av_IGen; } private set { _Theta_max_av_IGen = value; } }

        /// <summary>
        /// This list is not created in the constructor, so it is null until assigned, and XmlIgnore
        /// keeps it out of saved files.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        private Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;
        /// <summary>
        /// The constructor creates this collection, so a new instance starts with an empty,
        /// non-null one; the public setter can still replace it with anything, including null.
        /// </summary>
        [RentaRo_Property(Title = "Générateurs de base du ballon")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get { return _Source_Ballon_Base_Collection; } set { _Source_Ballon_Base_Collection = value; } }

        private Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get { return _Source_Ballon_Appoint_Collection; } set { _Source_Ballon_Appoint_Collection = value; } }
        
        /// <summary>
        /// XmlSerializer needs this public parameterless constructor and runs it before copying
        /// saved elements in, so the values set here act as defaults for anything the file lacks.
        /// </summary>
        public T5_BralaVio_Selbevo_Data()
        {

            _Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();

            _Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();

            // Each of these four goes through a private setter on an XmlIgnore property, so this
            // is the only place they get a value.
            Id_Fl_Aval = E_Id_Fluide.Eau;
            Idpriorite_Ecs = 1;
            Idpriorite_Ch = 99;
            Theta_max_av_IGen = 70.0;
            // Matches the lower bound declared on Type_PAC; a saved value replaces it on load.
            Type_PAC = EType_PAC.PAC_10kw;
        }

        ~T5_BralaVio_Selbevo_Data()
        {
            _Source_Ballon_Base_Collection = null;

            _Source_Ballon_Appoint_Collection = null;
        }
        #endregion

        #region IGen Numerisation Ballon

        /// <summary>
        /// The Min and Max are metadata only, and the auto-property accepts any double. A new
        /// instance starts at 0, below the declared minimum of 70.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale du ballon", Unit = "°C", Min = "70", Max = "100")]
        public double theta_b_max { get; set; }

        /// <summary>
        /// The Max is the string "+infini", not a number, so there is no upper bound in the
        /// metadata.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon", Unit = "l", Min = "1", Max = "+infini")]
        public double V_tot { get; set; }

        [RentaRo_Property(Title = "Volume total du ballon solaire", Unit = "l", Min = "1", Max = "+infini")]
        public double V_tot_sol { get; set; }

        /// <summary>
        /// A new instance starts at 0, which is Valeur_certifiee_ballon, because the constructor
        /// does not set this.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur UA du ballon", Unit = "-", Min = "0", Max = "2")]
        public E_statut_donnee_UA statut_donnee_UA { get; set; }

        [RentaRo_Property(Title = "Statut de la valeur UA du ballon solaire", Unit = "-", Min = "0", Max = "2")]
        public E_statut_donnee_UA_solaire statut_donnee_UA_solaire { get; set; }

        /// <summary>
        /// The heat loss is this coefficient times the temperature difference. For example, 2 W/K
        /// with a 40 K gap gives 80 W.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_s { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon solaire", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_solaire { get; set; }

        /// <summary>
        /// The declared range is 0 to 10 °C, and a new instance starts at 0.
        /// </summary>
        [RentaRo_Property(Title = "Hystérésis du système de régulation de l’appoint", Unit = "°C", Min = "0", Max = "10")]
        public double delta_theta_c_ap { get; set; }

        #endregion

        #region IGen Numerisation Capteurs solaire plan
        [RentaRo_Property(Title = "Surface de capteurs solaires", Unit = "m²", Min = "0", Max = "+infini")]
        public double S_capteur { get; set; }

        /// <summary>
        /// This is a ratio from 0 to 1. For example, 0.8 means 80 % of the incident radiation is
        /// kept optically.
        /// </summary>
        [RentaRo_Property(Title = "Rendement optique d'un capteur solaire", Unit = "-", Min = "0", Max = "1")]
        public double n_0 { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur solaire", Unit = "W/(m².K)", Min = "0", Max = "+infini")]
        public double b1 { get; set; }

        [RentaRo_Property(Title = "Coefficient de dépendance au vent du capteur optique", Unit = "s/m", Min = "0", Max = "+infini")]
        public double bu { get; set; }

        /// <summary>
        /// The unit combines wind speed with a squared temperature term, unlike b1, which is per
        /// kelvin only.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Unit = "W.s/(m3.K²)", Min = "0", Max = "+infini")]
        public double b2 { get; set; }

        #endregion

        #region IGen Numerisation échangeur externe
        /// <summary>
        /// This is given per metre of loop. For example, 0.2 W/(m.K) over 10 m with a 30 K gap
        /// gives 0.2 × 10 × 30 = 60 W.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de transmission thermique de la boucle solaire en contact avec l’extérieur", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
        public double Ue { get; set; }

        [RentaRo_Property(Title = "Coefficient de transmission thermique de la boucle solaire en contact avec l’intérieur du bâtiment", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
        public double Ui { get; set; }

        /// <summary>
        /// This is a fraction of the tank volume. For example, 0.5 of a 300 l V_tot means 150 l
        /// heated by the auxiliary.
        /// </summary>
        [RentaRo_Property(Title = "Fraction effective du ballon chauffée par l'appoint", Unit = "-", Min = "0", Max = "1")]
        public double f_aux { get; set; }
        #endregion

        #region IPE_BG_T5_GenerateurThermique_Ballon_Base
        /// <summary>
        /// A new instance holds appoint_electrique_ballon, value 0, because the constructor does
        /// not set this.
        /// </summary>
        [RentaRo_Property(Title = "Type d'appoint", Unit = "-", Min = "0", Max = "2")]
        public E_type_appoint type_appoint { get; set; }
        #endregion

        #region IPE_DC_Production_PAC_DC
        /// <summary>
        /// The declared range of 1 to 6 covers exactly the six EType_PAC members.
        /// </summary>
        [RentaRo_Property(Title = "Modèle de PAC", Unit = "-", Min = "1", Max = "6")]
        public EType_PAC Type_PAC { get; set; }

        /// <summary>
        /// The Title here is the raw identifier. A new instance holds sans_solaire_direct, value 0.
        /// </summary>
        [RentaRo_Property(Title = "option_solaire_direct", Unit = "-", Min = "0", Max = "1")]
        public ESolaire_direct Solaire_direct { get; set; }

        #endregion

    }
}
