/*
 * Holds the input data for a geocooling heat exchanger that supplies cooling. It defines a base
 * class with a writable index and name, a read-only counterpart for engine objects, and a data
 * class. MEF exports that data class as IData_Generateur_Instantane_Extension, and XML
 * serialization maps it under a fixed root element. RentaRo attributes give each setting its
 * title, unit, default and bounds. The engine reads these values through its pData cast:
 * Initialise copies Index and Name and sizes the nominal power, and Run_Fr uses the flows,
 * temperature differences, UA and pump power every hour.
 */
namespace T5_BRINETIX_Generateur_Echangeur_Geocooling
{
    #region Namespace
    using System;
    using RT2012.Extensions;
    using System.Xml.Serialization;
    using System.ComponentModel.Composition;

    #endregion Namespace
    #region Data_Object_Base Class
    /// <summary>
    /// Index and Name are both readable and writable here, so deserialized data objects can carry
    /// their identity into the engine.
    /// </summary>
    public abstract class Data_Object_Base
    {
        #region Attributs
        protected int m_Id;
        protected string m_Name;
        #endregion Attributs

        #region Constructeur
        public Data_Object_Base()
        { }
        ~Data_Object_Base()
        { }
        #endregion

        #region Accesseurs
        /// <summary>
        /// Correspond à une valeur unique dans la base de données.
        /// </summary>
        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

        #region Nom de l'objet TestHydraulique
        [RentaRo.RentaRo_PropertyAttribute(Title = "Nom de l'objet")]
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }
        #endregion Nom de l'objet TestHydraulique
        #endregion Accesseurs
    }
    #endregion Data_Object_Base Class
    /// <summary>
    /// Moteur POCO simplifié comprenant les accesseurs nécessaires pour le module MOTEUR.
    /// </summary>
    abstract class Moteur_Object_Base
    {
        #region Attributs
        /// <summary>
        /// These fields are protected because the derived engine class has to fill them itself,
        /// since Index and Name expose only getters; Initialise copies them from pData.Index and
        /// pData.Name.
        /// </summary>
        protected int m_Id;
        protected string m_Name;
        #endregion Attributs
        #region accesseurs
        public int Index { get { return m_Id; } }
        public string Name { get { return m_Name; } }
        #endregion accesseurs
        #region Constructeur
        public Moteur_Object_Base()
        { }
        ~Moteur_Object_Base()
        { }
        #endregion
    }


    #region Xml_POCO Class

    /// <summary>
    /// Classe données Générateur T5_BRINETIX_Echangeur_Geocooling_Data héritant des
    /// propriétés CSTB et Xmlpour la définition des variables du GUI.
    /// Exporte la classe via le framework MEF
    /// </summary>
    [XmlRoot("T5_BRINETIX_Gen_Echangeur_Geocooling")]
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    public class T5_BRINETIX_Generateur_Echangeur_Geocooling_Data : Data_Object_Base, IData_Generateur_Instantane_Extension, IData_Generateur_Thermodynamique, IData_Service_Refroidissement
    {
        #region Constructeur
        /// <summary>
        /// Nothing is initialised here, so every property keeps its type default until XML
        /// deserialization or the GUI assigns it.
        /// </summary>
        public T5_BRINETIX_Generateur_Echangeur_Geocooling_Data()
        { }
        ~T5_BRINETIX_Generateur_Echangeur_Geocooling_Data()
        { }
        #endregion

        #region usages et Systeme
        #region Type_Association
        /// <summary>
        /// Initialise throws for any value other than Base_Complement or Alterne, for example an
        /// integer 2 cast to the enum. In Run_Fr, Base_Complement supplies min(Qreq, Pmax) whenever
        /// the exchanger is on, while Alterne runs only if Qreq is at most Pmax and otherwise
        /// switches off entirely.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Type d'association avec les autres générateurs de froid: 0 - base + complément, 1 - alterné", Value = "0", Min = "0", Max = "1")]
        public E_Type_Association Type_Association { get; set; }
        #endregion Type_Association

        #region Rdim
        /// <summary>
        /// XmlSerializer neither reads nor writes Rdim, and the constructor does not set it either.
        /// </summary>
        [XmlIgnore()]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Nombre de générateur identique", Value = "1", Min = "1")]
        public int Rdim { get; set; }
        #endregion Rdim

        #region Idpriorite_Fr
        [RentaRo.RentaRo_PropertyAttribute(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr { get; set; }
        #endregion Idpriorite_Fr
        #endregion usages et Systeme

        #region Systeme
        /// <summary>
        /// pour le moment exprimé comme numéro de la source amont (pas vu l'id de la source amont)
        /// </summary>

        [RentaRo.RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        #region Delta_Theta_aval
        /// <summary>
        /// On_Off uses this value to derive the distribution return temperature as the supply
        /// temperature plus half of it. Run_Fr uses it to size the flow as Qreq divided by
        /// (1006/3600 × 4190 × ΔT), with that first factor about 1170.9 W per m³/h and K. With ΔT =
        /// 5 and Qreq = 2927 W, the flow is 0.5 m³/h, capped at qv_nom_aval.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Ecart de température nominal aux bornes de l’échangeur côté distribution", Unit = "°C", Value = "5", Min = "0")]
        public double Delta_Theta_aval { get; set; }
        #endregion Delta_Theta_aval

        #region qv_nom_aval
        /// <summary>
        /// This value caps the distribution flow in Run_Fr and is the denominator of the pump-power
        /// ratio.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté distribution",
                                               Unit = "m3/h", Value = "0", Min = "0")]
        public double qv_nom_aval { get; set; }
        #endregion qv_nom_aval

        #region Theta_r_source_lim
        /// <summary>
        /// On_Off enables geocooling only when the source return temperature (Theta_amont minus
        /// half of Delta_Theta_amont) is below this limit and below the distribution return
        /// temperature. For example, Theta_amont = 14 and Delta_Theta_amont = 5 give 11.5, which is
        /// on for a limit of 12.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Température limite de retour d’eau côté source pour la désactivation de la fonction geocooling",
                                               Unit = "°C", Value = "0", Min = "0", Max = "25")]
        public double Theta_r_source_lim { get; set; }
        #endregion Theta_r_source_lim

        #region Delta_Theta_amont
        [RentaRo.RentaRo_PropertyAttribute(Title = "Ecart de température nominal aux bornes de l’échangeur côté la source amont",
                                               Unit = "°C", Value = "5", Min = "0")] public double Delta_Theta_amont { get; set; }
        #endregion Delta_Theta_amont

        #region UA_geo_nom
        /// <summary>
        /// NTU is computed as UA / (1170.9 × min of both flows). When both flows are equal (Z = 1),
        /// the effectiveness is NTU/(NTU+1); for example, UA = 1170.9 with both flows at 1 m³/h
        /// gives NTU = 1 and an effectiveness of 0.5.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Coefficient de transfert thermique de l’échangeur de geocooling aux débits nominaux de part et d’autre",
                                               Unit = "W/K", Value = "0", Min = "0")] public double UA_geo_nom { get; set; }
        #endregion UA_geo_nom

        #region qv_nom_amont
        [RentaRo.RentaRo_PropertyAttribute(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté source géothermique",
                                               Unit = "m^3/h", Value = "0", Min = "0")] public double qv_nom_amont { get; set; }
        #endregion qv_nom_amont

        #region Pcprim_nom
        /// <summary>
        /// Waux_Pro scales linearly with the flow: running at half of qv_nom_aval charges half of
        /// this power.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Puissance du circulateur du circuit primaire associée à l’échangeur de geocooling (le cas échéant) ",
                                               Unit = "W", Value = "0", Min = "0")] public double Pcprim_nom { get; set; }
        #endregion Pcprim_nom
        #endregion Systeme
        /// <summary>
        /// The distribution fluid has no setter and is always water, as is the source-side fluid
        /// below.
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return E_Id_Fluide.Eau; }
        }

        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get { return RT_Id_Fl_Amont.Eau; }
        }

        /// <summary>
        /// Valeurs températures aval. NON UTILISE
        /// </summary>
        public double[] Val_Temp_Aval { get; set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Fixed mode: the geocooling exchanger supplies cooling only, not set by the user.
            get { return RT_Types_Fonctionnements_Generateur.Refroidissement; }
        }

        /// <summary>
        /// Température minimale des ambiances traversées. Retourne volontairement -99 pour eviter de couper en mode moteur.
        /// </summary>
        public double Theta_min_av_IGen
        {
            get { return -99.0; }
        }
    }
    #endregion Xml_POCO Class
}
