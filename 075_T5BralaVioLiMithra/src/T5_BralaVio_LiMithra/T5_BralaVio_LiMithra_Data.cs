/*
 * Holds the input data of one storage and production component. It is exported through MEF as
 * IData_Production_Stockage_Extension and read and written by XmlSerializer under the root element
 * "T5_BralaVio_LiMithra". The constructor creates both tank source collections and sets the values
 * that have private setters and [XmlIgnore]: downstream fluid, the two priorities and the maximum
 * downstream temperature. Those values never reach the XML, so every instance carries the
 * constructor values. Id_Fou_Gen is a cast view over Id_Fou_Sto, so only Id_Fou_Sto is persisted.
 * The RentaRo_Property attributes carry titles, units and ranges as metadata; no setter here
 * checks them.
 */
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.Enums;
using System.Collections.Generic;

namespace T5_BralaVio_LiMithra
{

    /// <summary>
    /// Données d'entrée du  " T5_BralaVio_LiMithra " de type " T5_BralaVio_LiMithra " section " T5_BralaVio_LiMithraData "
    /// </summary>
    [Export(typeof(IData_Production_Stockage_Extension))]
    [XmlRoot("T5_BralaVio_LiMithra")]
    public class T5_BralaVio_LiMithra_Data : IData_Production_Stockage_Extension, NORBEMEX_Data_Assemblage_Ballon
    {
        #region Constructeur

        /// <summary>
        /// XmlSerializer needs this public parameterless constructor, and it runs before any
        /// element is read, so anything the XML omits keeps these values. The two collections start
        /// non-null, while the echangeur list is left null. In this class only this constructor
        /// assigns the private setters, so the ECS priority is always 1, heating 99, fluid Eau and
        /// the maximum downstream temperature 70.
        /// </summary>
        public T5_BralaVio_LiMithra_Data()
        { _Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
        _Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
        Id_Fl_Aval = E_Id_Fluide.Eau;
        Idpriorite_Ecs = 1;
        Idpriorite_Ch = 99;
        Theta_max_av_IGen = 70;
        }
        /// <summary>
        /// Finalizer that drops the references to both tank source collections when the garbage
        /// collector finalizes the object.
        /// </summary>
        ~T5_BralaVio_LiMithra_Data()
        {
            _Source_Ballon_Base_Collection = null;
            _Source_Ballon_Appoint_Collection = null;
        }

        #endregion

        #region Membres de Idata_Extension

        /// <summary>
        /// Index, Name and Rdim have no [XmlIgnore], so they round-trip through the XML as public
        /// read/write properties.
        /// </summary>
        [RentaRo_Property(Title = "Identifiant unique d'un composant")]

        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom du composant")]

        public string Name { get; set; }

        /// <summary>
        /// The 1 to +infini range is metadata only; the auto-property accepts any int, 0 and
        /// negatives included.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini")]

        public int Rdim { get; set; }

        #endregion

        #region Membres de IData_Service_Chauffage

        /// <summary>
        /// Backing field behind the private setter; it is set once, in the constructor.
        /// </summary>
        private int _Idpriorite_Ch;
        [XmlIgnore]
        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        public int Idpriorite_Ch {
            get {
                return _Idpriorite_Ch;
            }

            private set {
                _Idpriorite_Ch = value;
            }
        }

        private int _Idpriorite_Ecs;
        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore]
        public int Idpriorite_Ecs {
            get {
                return _Idpriorite_Ecs;
            }

            private set {
                _Idpriorite_Ecs = value;
            }
        }

        /// <summary>
        /// [XmlIgnore] and a private setter, so the value stays E_Id_Fluide.Eau from the
        /// constructor after deserialization.
        /// </summary>
        private E_Id_Fluide _Id_Fl_Aval;
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval {
            get {
                return _Id_Fl_Aval;
            }

            private set {
                _Id_Fl_Aval = value;
            }
        }

        /// <summary>
        /// Reads and writes Id_Fou_Sto by casting through the underlying integer. For example, a
        /// stored value of 2 reads as the RT_Types_Fonctionnements_Generateur member with value 2.
        /// Neither cast checks that the number is defined in the target enum. Being [XmlIgnore],
        /// this property leaves the XML to Id_Fou_Sto alone.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen {
            get {
                return (RT_Types_Fonctionnements_Generateur)Id_Fou_Sto;
            }

            set {
                Id_Fou_Sto = (RT_Id_FouGen_Mode1)value;
            }
        }

        #endregion

        #region Membres spécifiques à IChauffageET

        /// <summary>
        /// The only persisted form of the generator function; Id_Fou_Gen is derived from it.
        /// </summary>
        [RentaRo_Property(Title = "Fonction du générateur")]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }

        /// <summary>
        /// The default of 70 comes from the constructor; with [XmlIgnore] and a private setter
        /// nothing else changes it here.
        /// </summary>
        private double _Theta_max_av_IGen;
        [RentaRo_Property(Title = "Température avale maximale")]
        [XmlIgnore]
        public double Theta_max_av_IGen {
            get {
                return _Theta_max_av_IGen;
            }

            private set {
                _Theta_max_av_IGen = value;
            }
        }

        #endregion

        #region Membres de NORBEMEX_Data_Generateur

        /// <summary>
        /// Not created by the constructor, so it stays null until a caller assigns a list; it is
        /// excluded from the XML.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        #endregion

        #region Membres de IRT_Data_Ballon_Base

        /// <summary>
        /// The setter replaces the whole collection, null included, so callers must not assume it
        /// is non-null after an assignment.
        /// </summary>
        private Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection {
            get {
                return _Source_Ballon_Appoint_Collection;
            }

            set {
                _Source_Ballon_Appoint_Collection = value;
            }
        }

        private Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;
        [RentaRo_Property(Title = "Générateurs de base du ballon")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection {
            get {
                return _Source_Ballon_Base_Collection;
            }

            set {
                _Source_Ballon_Base_Collection = value;
            }
        }

        /// <summary>
        /// The 50 to 65 °C bounds on this and theta_b_ch_max are display and validation metadata;
        /// the property stores any double.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale du ballon", Unit = "°C", Min = "50", Max = "65")]
        public double theta_b_max { get; set; }

        [RentaRo_Property(Title = "Température maximale du ballon chauffage", Unit = "°C", Min = "50", Max = "65")]
        public double theta_b_ch_max { get; set; }

        [RentaRo_Property(Title = "Volume total du ballon", Unit = "l", Min = "1", Max = "+infini")]
        public double V_tot { get; set; }

        [RentaRo_Property(Title = "Volume total du ballon chauffage", Unit = "l", Min = "1", Max = "+infini")]
        public double V_tot_ch { get; set; }

        [RentaRo_Property(Title = "Température de consigne du ballon chauffage", Unit = "°C", Min = "20", Max = "90")]
        public double T_consigne_ballon_ch { get; set; }

        /// <summary>
        /// The enum's XmlEnum attributes make the XML text "0", "1" or "2" rather than member
        /// names.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur UA du ballon", Unit = "-", Min = "0", Max = "2")]
        public E_statut_donnee_UA statut_donnee_UA { get; set; }

        [RentaRo_Property(Title = "Statut de la valeur UA du ballon chauffage", Unit = "-", Min = "0", Max = "2")]
        public E_statut_donnee_UA_chauffage statut_donnee_UA_ch { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_s { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon chauffage", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_chauffage { get; set; }

        [RentaRo_Property(Title = "Hystérésis du système de régulation de l’appoint", Unit = "°C", Min = "0", Max = "10")]
        public double delta_theta_c_ap { get; set; }

        /// <summary>
        /// Uses the nested E_Type_gestion_appoint declared below, not a type from the imported
        /// namespaces.
        /// </summary>
        [RentaRo_Property(Title = "Type de gestion de l'appoint", Unit = "-", Min = "0", Max = "1")]
        public E_Type_gestion_appoint Type_gestion_appoint { get; set; }

        #endregion

        #region Membres spécifiques à IData_Production_Solaire_Extension

        [RentaRo_Property(Title = "Puissance crête nominale d'un capteur solaire", Unit = "W", Min = "0", Max = "+infini")]
        public double P_c { get; set; }

        [RentaRo_Property(Title = "Surface de capteurs solaires", Unit = "m²", Min = "0", Max = "+infini")]
        public double S_capteur { get; set; }

        [RentaRo_Property(Title = "Rendement optique d'un capteur solaire", Unit = "-", Min = "0", Max = "1")]
        public double n_0 { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur solaire", Unit = "W/(m².K)", Min = "0", Max = "+infini")]
        public double b1 { get; set; }

        [RentaRo_Property(Title = "Coefficient de dépendance au vent du capteur optique", Unit = "s/m", Min = "0", Max = "+infini")]
        public double bu { get; set; }

        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Unit = "W.s/(m3.K²)", Min = "0", Max = "+infini")]
        public double b2 { get; set; }

        [RentaRo_Property(Title = "Coefficient de transmission thermique de la boucle solaire en contact avec l’extérieur", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
        public double Ue { get; set; }

        [RentaRo_Property(Title = "Coefficient de transmission thermique de la boucle solaire en contact avec l’intérieur du bâtiment", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
        public double Ui { get; set; }

        /// <summary>
        /// Declared minimum is 1 l/h, unlike the other solar inputs, whose declared minimum is 0.
        /// </summary>
        [RentaRo_Property(Title = "Débit nominal du fluide passant sous les capteurs PV", Unit = "l/h", Min = "1", Max = "+infini")]
        public double deb_sol_nom { get; set; }

        /// <summary>
        /// Declared minimum is 1 W for the nominal pump power.
        /// </summary>
        [RentaRo_Property(Title = "Puissance nominal de la pompe de captage solaire", Unit = "W", Min = "1", Max = "+infini")]
        public double Pp_solaire_nom { get; set; }

        #endregion



        #region Membres spécifiques à T5_BralaVio_LiMithra_Data

        /// <summary>
        /// A fraction, declared between 0 and 1.
        /// </summary>
        [RentaRo_Property(Title = "Fraction effective du ballon chauffée par l'appoint", Unit = "-", Min = "0", Max = "1")]
        public double f_aux { get; set; }


        /// <summary>
        /// XmlEnum writes and reads "0" or "1", so stored files depend on these numbers and not on
        /// member names; RentaRo_Enum gives the label shown to users.
        /// </summary>
        public enum E_ECS_et_chauffage
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : ECS seule")]
            sans_chauffage = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : ECS et chauffage")]
            avec_chauffage = 1, 
        }

        [RentaRo_Property(Title = "Possibilité d'ECS et chauffage", Unit = "-", Min = "0", Max = "1")]
        public E_ECS_et_chauffage ECS_et_chauffage { get; set; }


        /// <summary>
        /// Three values, stored in XML as "0", "1" or "2"; the member names differ from the
        /// RentaRo_Enum labels, which keep the "appoint_" prefix.
        /// </summary>
        public enum E_type_appoint
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : appoint_electrique_ballon")]
            appoint_electrique_ballon = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : appoint_combustion_ballon")]
            combustion_ballon = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("2 : appoint_combustion_en_serie")]
            appoint_combustion_serie = 2,
        }

        public enum E_Type_gestion_appoint
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Chauffage permanent")]
            Chauffage_permanent = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : Chauffage de nuit")]
            Chauffage_nuit = 1,
        }

        /// <summary>
        /// E_statut_donnee_UA and E_statut_donnee_UA_chauffage have identical members and numbers
        /// but are separate types, one per UA status property.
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
            Valeur_par_defaut_ballon = 2,
        }

        public enum E_statut_donnee_UA_chauffage
        {
            [XmlEnum("0")]
            [RentaRo_Enum("0 : Valeur certifiée")]
            Valeur_certifiee_ballon = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("1 : Valeur justifiée")]
            Valeur_justifiee_ballon = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("2 : Valeur par défaut")]
            Valeur_par_defaut_ballon = 2,
        }


        /// <summary>
        /// Declared range 0 to 2 matches the three members of E_type_appoint.
        /// </summary>
        [RentaRo_Property(Title = "Type d'appoint", Unit = "-", Min = "0", Max = "2")]
        public E_type_appoint type_appoint { get; set; }

        #region Performances

        /// <summary>
        /// Only two statuses, stored as "0" and "1".
        /// </summary>
        public enum E_Statut_Performances
        {
            [XmlEnum("0")]
            [RentaRo_Enum("Certifié")]
            Certifie = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("Justifié")]
            Justifie = 1
        }
        [RentaRo_Property(Title = "Statut des performances (0:Certifié ou 1:Justifié)", Min = "0", Max = "1")]
        public E_Statut_Performances Statut_Performances { get; set; }

        /// <summary>
        /// The title places the pivot point at 0/35°C; the value is dimensionless.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot du COP (à 0/35°C)", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_pivot { get; set; }

        /// <summary>
        /// Given in kW, while the solar powers above are in W.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot de la puissance absorbée (à 0/35°C)", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_pivot { get; set; }


        #endregion





        #endregion
    }
}
