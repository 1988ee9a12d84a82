using System;
 
using System.Xml;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;

using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RentaRo;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// COM-visible facade over three RT_Data_Generateur_Thermodynamique_Elec_NonReversible models,
    /// one each for heating, ECS and cooling. It stores no performance data itself: almost every
    /// property reads and writes one or more sub-generators. Under DataContract serialization only
    /// the [DataMember] properties are carried (Rdim, the three priorities and Id_Source_Amont).
    /// XmlSerializer carries the other public read/write properties, including the string DTO forms
    /// of the matrices.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Elec_TripleService")]

    [XmlRoot("Source_Ballon_Base_Thermodynamique_Elec_TripleService")]
    [DataContract()]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Elec_TripleService))]
    public class RT_Data_Generateur_Thermodynamique_Elec_TripleService : RT_Data_Generateur_Thermodynamique
    {
       
        /// <summary>
        /// Chauffage
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Chauffage;
        /// <summary>
        /// Ecs
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Ecs;
        /// <summary>
        /// refroidissement
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Refroidissement;



        #region Variables Membres

        /// <summary>
        /// Liste des systèmes themodynamiques en fonctionnement triple service
        /// </summary>
        private E_Systeme_Thermodynamique_Electrique_TripleService m_Sys_Thermo;
        #endregion
        #region Constructeur
        /// <summary>
        /// Constructeur Vide
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Elec_TripleService()
        {
            // The three sub-generators must exist before any property is used. Every public
            // property dereferences them without a null check. XmlSerializer calls this public
            // parameterless constructor before it assigns elements, so deserialized values land in
            // these instances. Each one is tagged with a single service mode so that it is
            // simulated as one service on its own.
            m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            m_Generateur_Thermo_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.Chauffage;
            m_Generateur_Thermo_Ecs = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            m_Generateur_Thermo_Ecs.Id_FouGen_Mod = E_Id_FouGen_Mode7.Ecs;
            m_Generateur_Thermo_Refroidissement = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            m_Generateur_Thermo_Refroidissement.Id_FouGen_Mod = E_Id_FouGen_Mode7.Refroidissement;
        }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Elec_TripleService()
        {
            // Only drops the references to the three sub-generators. No other resource is held by
            // this class.
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_Ecs = null;
            m_Generateur_Thermo_Refroidissement = null;
        }  
        /// <summary>
        /// Returns the live sub-generator, not a copy. Writes made through it skip the fan-out done
        /// by the public setters, for example Rdim being kept equal across the three services.
        /// </summary>
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Chauffage
        {
            get { return m_Generateur_Thermo_Chauffage; }
        }
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Ecs
        {
            get { return m_Generateur_Thermo_Ecs; }
        }
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Refroidissement
        {
            get { return m_Generateur_Thermo_Refroidissement; }
        }
        #endregion

        #region Propriétés publiques
        // partie commune //
        #region Partie Commune
        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        // initialiser les variables rdim et Idpriorite pour chaque bloc pour simuler chaque type separement
        [DataMember()]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // The getter reads heating only. The setter keeps all three sub-generators equal, so a
            // value written directly on the ECS or cooling generator through the internal
            // accessors would not show here.
            get { return Generateur_Thermo_Chauffage.Rdim; }
            set
            {
                // All three services share one count of identical generators. For example, Rdim =
                // 2 sets 2 on heating, ECS and cooling.
                Generateur_Thermo_Chauffage.Rdim = value;
                Generateur_Thermo_Ecs.Rdim = value;
                Generateur_Thermo_Refroidissement.Rdim = value;
            }
        }
        /// <summary>
        /// Indice de priorité en Chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public Int32 Idpriorite_Ch
        {
            // Priorities are kept per service. Only the heating generator receives this index, and
            // ECS and cooling keep their own.
            get { return Generateur_Thermo_Chauffage.Idpriorite_Ch; }
            set { Generateur_Thermo_Chauffage.Idpriorite_Ch = value; }
        }
        /// <summary>
        /// Indice de priorité en Ecs
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public Int32 Idpriorite_Ecs
        {
            // Only the ECS generator receives this priority index.
            get { return Generateur_Thermo_Ecs.Idpriorite_Ecs; }
            set { Generateur_Thermo_Ecs.Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// Indice de priorité en Refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en Refroidissement", Value = "1", Min = "1")]
        public Int32 Idpriorite_Fr
        {
            // Only the cooling generator receives this priority index.
            get { return Generateur_Thermo_Refroidissement.Idpriorite_Fr; }
            set { Generateur_Thermo_Refroidissement.Idpriorite_Fr = value; }
        }
        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public Int32 Id_Source_Amont
        {
            // Reads from heating only. The setter keeps all three sub-generators on the same
            // upstream source.
            get { return Generateur_Thermo_Chauffage.Id_Source_Amont; }
            set
            {
                // One physical machine draws from one upstream source, so all three service models
                // are linked to the same identifier.
                Generateur_Thermo_Chauffage.Id_Source_Amont = value;
                Generateur_Thermo_Ecs.Id_Source_Amont = value;
                Generateur_Thermo_Refroidissement.Id_Source_Amont = value;
            }
        }
        /// <summary>
        /// Liste des systèmes themodynamiques en fonctionnement triple service
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement triple service", Value = "1")]
        public E_Systeme_Thermodynamique_Electrique_TripleService Sys_Thermo_ts
        {
            // Not a [DataMember], so DataContract serialization does not carry it. XmlSerializer
            // does. Before the setter first runs, m_Sys_Thermo holds the enum's default, and the
            // sub-generators' Sys_Thermo_* values have not been set from it.
            get { return m_Sys_Thermo; }
            set
            {
                // Translates the single triple-service type into the matching type of each
                // per-service enum. Any new triple-service value needs its own branch here and a
                // case in Id_Fl_Amont. Without the branch it throws, and without the case
                // Id_Fl_Amont returns None.
                m_Sys_Thermo = value;
                // The field is assigned before the value is checked, so an unrecognised value
                // stays in m_Sys_Thermo and in Sys_Thermo_ts after the exception, while the three
                // sub-generators keep the service types from the last accepted value. Id_Fl_Amont
                // then reports None for it.
                if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_TripleService.AirEau_EauChaude_AirEauReversible)
                {
                    Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.AirEau_EauChaude_AirEauReversible;
                    Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.AirEau_EauChaude_AirEauReversible;
                    Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.AirEau_EauChaude_AirEauReversible;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_TripleService.AirEau_EauGlycolee_Eau_AirEau_EauGlyceeeEau)
                {
                    Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.AirEau_EauGlycolee_Eau_AirEau_EauGlycolee_Eau;
                    Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.AirEau_EauGlycolee_Eau_AirEau_EauGlycolee_Eau;
                    Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.AirEau_EauGlycoleeEau_AirEau_EauGlycoleeEau;
                }

                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_TripleService.EauGlycolee__Eau_Ou_EauNappe_Eau_et_EauEau_EauChaude)
                {
                    Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Eau_Glycolee_EauPourChaud;
                    Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Eau_GlyceeEauecs;
                    Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.EauEau_EauGlycolee;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_TripleService.AirEau_EauChaude_ECS)
                {
                    // In this combination, ECS uses the reversible air/water type, while heating
                    // and cooling use the plain AirEau_EauChaude types.
                    Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.AirEau_EauChaude;
                    Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.AirEau_EauChaude_AirEauReversible;
                    Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.AirEau_EauChaude;
                }
                else
                    throw new InputDataException("Le type de pompe à chaleur double service" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo_ts");

            }
        }


        #endregion
        // Partie Chauffage //
        #region Partie Chauffage
        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            // Each "Partie" region forwards to one sub-generator only. Heating settings here do
            // not reach ECS or cooling.
            get { return Generateur_Thermo_Chauffage.Statut_Donnee; }
            set { Generateur_Thermo_Chauffage.Statut_Donnee = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            get { return Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch; }
            set { Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            get { return Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch; }
            set { Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Extrait_Air_Recycle_Ch
        {
            // Backed by the heating generator's Theta_Aval_Air_Exterieur_Air_Recycle. The public
            // name and the backing name differ, so a search on either name alone misses the other.
            get { return Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle; }
            set { Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Extrait_Air_Recycle_Ch
        {
            // Backed by the heating generator's Theta_Amont_Air_Exterieur_Air_Recycle, not a
            // property named "Extrait".
            get { return Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle; }
            set { Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau_Ch
        {
            get { return Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau; }
            set { Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau_Ch
        {
            get { return Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau; }
            set { Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau_Ch
        {
            get { return Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau; }
            set { Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau_Ch
        {
            get { return Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau; }
            set { Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau = value; }
        }
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
        {
            // Ground/water upstream temperatures for heating. Unlike the neighbouring properties,
            // the title does not name the service.
            get { return Generateur_Thermo_Chauffage.Theta_Amont_Sol_Eau_Ch; }
            set { Generateur_Thermo_Chauffage.Theta_Amont_Sol_Eau_Ch = value; }
        }
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        {
            get { return Generateur_Thermo_Chauffage.Theta_Aval_Sol_Eau_Ch; }
            set { Generateur_Thermo_Chauffage.Theta_Aval_Sol_Eau_Ch = value; }
        }

        /// <summary>
        /// Matrice des performances (COP ou EER)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch
        {
            // Shares the heating generator's array reference, so changing one cell of the returned
            // array changes the stored matrix.
            get { return Generateur_Thermo_Chauffage.Performance; }
            set { Generateur_Thermo_Chauffage.Performance = value; }
        }
        /// <summary>
        /// Hidden from editors and property grids. It exists only so the heating performance matrix
        /// can round-trip through XML.
        /// </summary>
        [XmlElement("Performance_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Performance_DTO_Ch
        {
            // XmlSerializer cannot handle a double[,], so the matrix is written as a string under
            // the element name "Performance_Ch". The double[,] property carries [XmlIgnore] to
            // avoid a clash. Reading the element replaces the heating generator's whole matrix. A
            // new Outils_Data is created on each access.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ch); }
            set { Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        // Matrice des puissances absorbées à pleine charge
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get { return Generateur_Thermo_Chauffage.Pabs; }
            set { Generateur_Thermo_Chauffage.Pabs = value; }
        }
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Pabs_DTO_Ch
        {
            // String form of the heating absorbed-power matrix (kW) for XML. Reading the element
            // replaces the whole matrix.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
            set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2)  en chauffage.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        {
            get { return Generateur_Thermo_Chauffage.COR; }
            set { Generateur_Thermo_Chauffage.COR = value; }
        }
        [XmlElement("COR_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string COR_DTO_Ch
        {
            // String form of the heating certification matrix for XML. The entries are expected in
            // 0..2: 1 means certified and 2 means justified.
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ch); }
            set { COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        #region générateur thermodynamique _Ch

        /// <summary>
        /// Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get { return Generateur_Thermo_Chauffage.Statut_Val_Pivot; }
            set { Generateur_Thermo_Chauffage.Statut_Val_Pivot = value; }
        }
        /// <summary>
        /// Valeur pivot déclarée de la performance (COP ou EER) des machines lorsqu’il n’y a pas de performance  certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public Double Val_Cop_Ch
        {
            // Used in place of the matrix when no certified or justified performance exists.
            // Statut_Val_Pivot_Ch says whether it is declared (1) or default (2).
            get { return Generateur_Thermo_Chauffage.Val_Cop; }
            set { Generateur_Thermo_Chauffage.Val_Cop = value; }
        }
        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance  certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public Double Val_Pabs_Ch
        {
            get { return Generateur_Thermo_Chauffage.Val_Pabs; }
            set { Generateur_Thermo_Chauffage.Val_Pabs = value; }
        }
        #endregion

        #region Temperatures limites de fonctionnement en Chauffage

        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources en Chauffage
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch
        {
            get { return Generateur_Thermo_Chauffage.Lim_Theta; }
            set { Generateur_Thermo_Chauffage.Lim_Theta = value; }
        }

        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch
        {
            get { return Generateur_Thermo_Chauffage.Theta_Max_Av; }
            set { Generateur_Thermo_Chauffage.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch
        {
            // Unlike Theta_Max_Av_Ch, the attribute sets no Min, so a negative limit such as -15
            // °C is accepted.
            get { return Generateur_Thermo_Chauffage.Theta_Min_Am; }
            set { Generateur_Thermo_Chauffage.Theta_Min_Am = value; }
        }

        #endregion
        #endregion

        // Partie Refroidissement //
        #region Partie Refroidissement
        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Refroidissement
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Refroidissement", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            // Cooling settings go to the cooling generator only. The cooling table carries more
            // machine families than heating and ECS, such as water/air and exhaust-air/fresh-air.
            get { return Generateur_Thermo_Refroidissement.Statut_Donnee; }
            set { Generateur_Thermo_Refroidissement.Statut_Donnee = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine air/eau en fonctionnement refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine air exterieur/air recycle en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine air exterieur/air recycle en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe / air en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Air_Fr Theta_Aval_Eau_De_Nappe_Air_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Air_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Air_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe / air en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Air_Fr Theta_Amont_Eau_De_Nappe_Air_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Air_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Air_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe / eau en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / eau en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Fr Theta_Aval_Eau_De_Nappe_Eau_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Eau_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Eau_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe / eau en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / eau en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Fr Theta_Amont_Eau_De_Nappe_Eau_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Eau_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Eau_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine  eau / air et eau de boucle / air en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine  eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Air_Fr Theta_Aval_Eau_Air_Fr
        {
            // One setting covers both water/air and loop-water/air machines in cooling.
            get { return Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Air_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Air_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine  eau / air et eau de boucle / air en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine  eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Air_Fr Theta_Amont_Eau_Air_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Air_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Air_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine air extrait /air neuf en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air neuf en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr Theta_Aval_Air_Extrait_Air_Neuf_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Aval_Air_Extrait_Air_Neuf_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Aval_Air_Extrait_Air_Neuf_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine air extrait /air neuf en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air neuf en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr Theta_Amont_Air_Extrait_Air_Neuf_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Amont_Air_Extrait_Air_Neuf_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Amont_Air_Extrait_Air_Neuf_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau_Fr Theta_Aval_Eau_Eau_Fr
        {
            // One setting covers both water/water and glycol-water/water machines in cooling.
            get { return Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Eau_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Eau_Fr = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau_Fr Theta_Amont_Eau_Eau_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Eau_Fr; }
            set { Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Eau_Fr = value; }
        }

        /// <summary>
        /// Matrice des performances (COP ou EER)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Performance; }
            set { Generateur_Thermo_Refroidissement.Performance = value; }
        }
        [XmlElement("Performance_Fr")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Performance_DTO_Fr
        {
            // String form of the cooling performance matrix for XML, stored under the element name
            // "Performance_Fr".
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Fr); }
            set { Performance_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        // Matrice des puissances absorbées à pleine charge
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Pabs; }
            set { Generateur_Thermo_Refroidissement.Pabs = value; }
        }
        [XmlElement("Pabs_Fr")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Pabs_DTO_Fr
        {
            // String form of the cooling absorbed-power matrix (kW) for XML.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Fr); }
            set { Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) en refroidissement.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en refroidissement.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Fr
        {
            get { return Generateur_Thermo_Refroidissement.COR; }
            set { Generateur_Thermo_Refroidissement.COR = value; }
        }
        [XmlElement("COR_Fr")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string COR_DTO_Fr
        {
            // String form of the cooling certification matrix for XML. The entries are expected in
            // 0..2.
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Fr); }
            set { COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        #region générateur thermodynamique Refroidissement
        /// <summary>
        /// Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Statut_Val_Pivot; }
            set { Generateur_Thermo_Refroidissement.Statut_Val_Pivot = value; }
        }
        /// <summary>
        /// Valeur pivot déclarée de la performance (COP ou EER) des machines lorsqu’il n’y a pas de performance  certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en refroidissement des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public Double Val_Cop_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Val_Cop; }
            set { Generateur_Thermo_Refroidissement.Val_Cop = value; }
        }
        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance  certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public Double Val_Pabs_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Val_Pabs; }
            set { Generateur_Thermo_Refroidissement.Val_Pabs = value; }
        }
        #endregion

        #region Temperatures limites de fonctionnement en Refroidissement

        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources en Refroidissement
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Refroidissement", Value = "1")]
        public E_Lim_T Lim_Theta_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Lim_Theta; }
            set { Generateur_Thermo_Refroidissement.Lim_Theta = value; }
        }

        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Theta_Max_Av; }
            set { Generateur_Thermo_Refroidissement.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Refroidissement", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Fr
        {
            // No Min is set, so a negative upstream limit is accepted.
            get { return Generateur_Thermo_Refroidissement.Theta_Min_Am; }
            set { Generateur_Thermo_Refroidissement.Theta_Min_Am = value; }
        }

        #endregion
        #endregion

        // Partie Ecs //
        #region Partie Ecs
        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            // ECS settings go to the ECS generator only. The shared part-load settings also reach
            // ECS from the heating and cooling setters.
            get { return Generateur_Thermo_Ecs.Statut_Donnee; }
            set { Generateur_Thermo_Ecs.Statut_Donnee = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            get { return Generateur_Thermo_Ecs.Theta_Aval_Air_Eau_Ecs; }
            set { Generateur_Thermo_Ecs.Theta_Aval_Air_Eau_Ecs = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            get { return Generateur_Thermo_Ecs.Theta_Amont_Air_Eau_Ecs; }
            set { Generateur_Thermo_Ecs.Theta_Amont_Air_Eau_Ecs = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            get { return Generateur_Thermo_Ecs.Theta_Aval_Eau_De_Nappe_Eau_Ecs; }
            set { Generateur_Thermo_Ecs.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            get { return Generateur_Thermo_Ecs.Theta_Amont_Eau_De_Nappe_Eau_Ecs; }
            set { Generateur_Thermo_Ecs.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value; }
        }
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
        {
            get { return Generateur_Thermo_Ecs.Theta_Aval_Eau_Glycolee_Eau_Ecs; }
            set { Generateur_Thermo_Ecs.Theta_Aval_Eau_Glycolee_Eau_Ecs = value; }
        }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            get { return Generateur_Thermo_Ecs.Theta_Amont_Eau_Glycolee_Eau_Ecs; }
            set { Generateur_Thermo_Ecs.Theta_Amont_Eau_Glycolee_Eau_Ecs = value; }
        }
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            // Ground/water downstream temperatures for ECS. The title does not name the service.
            get { return Generateur_Thermo_Ecs.Theta_Aval_Sol_Eau_Ecs; }
            set { Generateur_Thermo_Ecs.Theta_Aval_Sol_Eau_Ecs = value; }
        }
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            get { return Generateur_Thermo_Ecs.Theta_Amont_Sol_Eau_Ecs; }
            set { Generateur_Thermo_Ecs.Theta_Amont_Sol_Eau_Ecs = value; }
        }

        /// <summary>
        /// Matrice des performances (COP ou EER) en ECS
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs
        {
            get { return Generateur_Thermo_Ecs.Performance; }
            set { Generateur_Thermo_Ecs.Performance = value; }
        }
        [XmlElement("Performance_Ecs")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Performance_DTO_Ecs
        {
            // String form of the ECS performance matrix for XML, stored under the element name
            // "Performance_Ecs".
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs); }
            set { Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        // Matrice des puissances absorbées à pleine charge
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs
        {
            get { return Generateur_Thermo_Ecs.Pabs; }
            set { Generateur_Thermo_Ecs.Pabs = value; }
        }
        [XmlElement("Pabs_Ecs")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Pabs_DTO_Ecs
        {
            // String form of the ECS absorbed-power matrix (kW) for XML.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs); }
            set { Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2)  en ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs
        {
            get { return Generateur_Thermo_Ecs.COR; }
            set { Generateur_Thermo_Ecs.COR = value; }
        }  
        [XmlElement("COR_Ecs")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string COR_DTO_Ecs
        {
            // String form of the ECS certification matrix for XML. The entries are expected in
            // 0..2.
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ecs); }
            set { COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        #region générateur thermodynamique Ecs
        /// <summary>
        /// Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get { return Generateur_Thermo_Ecs.Statut_Val_Pivot; }
            set { Generateur_Thermo_Ecs.Statut_Val_Pivot = value; }
        }
        /// <summary>
        /// Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance  certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public Double Val_Cop_Ecs
        {
            get { return Generateur_Thermo_Ecs.Val_Cop; }
            set { Generateur_Thermo_Ecs.Val_Cop = value; }
        }
        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance  certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public Double Val_Pabs_Ecs
        {
            get { return Generateur_Thermo_Ecs.Val_Pabs; }
            set { Generateur_Thermo_Ecs.Val_Pabs = value; }
        }
        #endregion

        #region Temperatures limites de fonctionnement en Ecs

        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources en ecs
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs
        {
            get { return Generateur_Thermo_Ecs.Lim_Theta; }
            set { Generateur_Thermo_Ecs.Lim_Theta = value; }
        }

        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs
        {
            get { return Generateur_Thermo_Ecs.Theta_Max_Av; }
            set { Generateur_Thermo_Ecs.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs
        {
            // No Min is set, so a negative upstream limit is accepted.
            get { return Generateur_Thermo_Ecs.Theta_Min_Am; }
            set { Generateur_Thermo_Ecs.Theta_Min_Am = value; }
        }

        #endregion
        #endregion

        // Partie commune
        #region Partie Commune de type Expert sur Fonctionnement à charge réelle
        /// <summary>
        /// Statut de la définition des performances à charge partielle en Chauffage
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            get { return Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut; }
            set
            {
                // Heating and ECS get the same value here. Statut_Fonct_Part_Fr also writes the
                // ECS generator, so a later cooling value replaces this one for ECS.
                Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut = value;
                Generateur_Thermo_Ecs.Valeur_Declaree_Defaut = value;
            }
        }
        /// <summary>
        /// Type de fonctionnement du compresseur en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get { return Generateur_Thermo_Chauffage.Fonctionnement_Compresseur; }
            set
            {
                // Heating and ECS share this compressor mode. Fonctionnement_Compresseur_Fr also
                // writes ECS.
                Generateur_Thermo_Chauffage.Fonctionnement_Compresseur = value;
                Generateur_Thermo_Ecs.Fonctionnement_Compresseur = value;
            }
        }
        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu
        /// </summary>>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get { return Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu; }
            set
            {
                // Written to heating and ECS. Statut_Fonctionnement_Continu_Fr also writes ECS.
                Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu = value;
                Generateur_Thermo_Ecs.Statut_Fonctionnement_Continu = value;
            }
        }
        /// <summary>
        /// Taux minimal de charge en fonctionnement continu en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            get { return Generateur_Thermo_Chauffage.LRcontmin; }
            set
            {
                // Minimum load rate for continuous operation, in 0..1. For example, 0.3 means the
                // compressor runs continuously down to 30 % load. It is written to heating and
                // ECS, and LRcontmin_Fr also writes ECS.
                Generateur_Thermo_Chauffage.LRcontmin = value;
                Generateur_Thermo_Ecs.LRcontmin = value;
            }
        }
        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            get { return Generateur_Thermo_Chauffage.CCP_LRcontmin; }
            set
            {
                // The performance correction at LRcontmin is bounded 0..2 by the attribute. It is
                // written to heating and ECS.
                Generateur_Thermo_Chauffage.CCP_LRcontmin = value;
                Generateur_Thermo_Ecs.CCP_LRcontmin = value;
            }
        }

        /// <summary>
        /// Statut du Taux en Chauffage
        /// </summary>>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            // Its attribute default is "0", where the other status properties use "1".
            get { return Generateur_Thermo_Chauffage.Statut_Taux; }
            set
            {
                // There is no cooling counterpart. No property of this class sets the cooling
                // generator's Statut_Taux, so only heating and ECS receive it.
                Generateur_Thermo_Chauffage.Statut_Taux = value;
                Generateur_Thermo_Ecs.Statut_Taux = value;
            }
        }

        /// <summary>
        /// Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch
        {
            get { return Generateur_Thermo_Chauffage.Taux; }
            set
            {
                // Share of auxiliary power in total electric power, in 0..1. For example, 0.05
                // means auxiliaries draw 5 % of the total. It is written to heating and ECS only,
                // and no property here sets it on cooling.
                Generateur_Thermo_Chauffage.Taux = value;
                Generateur_Thermo_Ecs.Taux = value;
            }
        }
        /// <summary>
        /// Typologies du système d'émission pour le chaffage
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get { return Generateur_Thermo_Chauffage.Typo_Emetteur; }
            set
            {
                // Unlike the other part-load settings, the emitter type goes to heating only. The
                // ECS generator keeps its own Typo_Emetteur.
                Generateur_Thermo_Chauffage.Typo_Emetteur = value;
            }
        }
        #endregion

        #region Partie Commune de type Expert sur Fonctionnement à charge réelle Refroidissement
        /// <summary>
        /// Statut de la définition des performances à charge partielle Refroidissement
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle Refroidissement", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut; }
            set
            {
                Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut = value;
                // The ECS generator shares this setting with both heating and cooling.
                // Statut_Fonct_Part_Ch and Statut_Fonct_Part_Fr both write it, so the ECS value is
                // whichever of the two was set last. Neither getter reads the ECS value back, so a
                // difference between them is not visible from this class.
                Generateur_Thermo_Ecs.Valeur_Declaree_Defaut = value;
            }
        }
        /// <summary>
        /// Type de fonctionnement du compresseur en Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en Refroidissement", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur; }
            set
            {
                Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur = value;
                // As with the other cooling part-load settings, this also overwrites the ECS
                // compressor mode that Fonctionnement_Compresseur_Ch may have set. The last setter
                // to run decides the ECS value.
                Generateur_Thermo_Ecs.Fonctionnement_Compresseur = value;
            }
        }

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu en Refroidissement
        /// </summary>>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en Refroidissement", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu; }
            set
            {
                Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu = value;
                // Overwrites the ECS value written by Statut_Fonctionnement_Continu_Ch. The ECS
                // generator holds one value for both services, and the later write wins.
                Generateur_Thermo_Ecs.Statut_Fonctionnement_Continu = value;
            }
        }
        /// <summary>
        /// Taux minimal de charge en fonctionnement continu en Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en Refroidissement", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr
        {
            get { return Generateur_Thermo_Refroidissement.LRcontmin; }
            set
            {
                Generateur_Thermo_Refroidissement.LRcontmin = value;
                // Overwrites the ECS LRcontmin written by LRcontmin_Ch. If heating uses 0.3 and
                // cooling uses 0.5, and they are set in that order, ECS ends at 0.5.
                Generateur_Thermo_Ecs.LRcontmin = value;
            }
        }
        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin  en Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en Refroidissement", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr
        {
            get { return Generateur_Thermo_Refroidissement.CCP_LRcontmin; }
            set
            {
                Generateur_Thermo_Refroidissement.CCP_LRcontmin = value;
                // Overwrites the ECS CCP_LRcontmin written by CCP_LRcontmin_Ch. The last setter to
                // run wins for ECS.
                Generateur_Thermo_Ecs.CCP_LRcontmin = value;
            }
        }

        /// <summary>
        /// Typologies du système d'émission pour le Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le Refroidissement", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr
        {
            get { return Generateur_Thermo_Refroidissement.Typo_Emetteur; }
            set
            {
                // Goes to cooling only. ECS is not affected by the emitter type.
                Generateur_Thermo_Refroidissement.Typo_Emetteur = value;
            }
        }
        #endregion

        /// <summary>
        /// Excluded from XML because it has no storage of its own and is recomputed from
        /// Sys_Thermo_ts.
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                // Derived from Sys_Thermo_ts on every read, so it needs no setter and is excluded
                // from XML. Air/water machines draw on outside air, and the glycol-water and
                // groundwater/water machines draw on outside water.
                switch (Sys_Thermo_ts)
                {
                    case E_Systeme_Thermodynamique_Electrique_TripleService.AirEau_EauChaude_AirEauReversible: return RT_Id_Fl_Amont.AirExterieur;
                    case E_Systeme_Thermodynamique_Electrique_TripleService.AirEau_EauGlycolee_Eau_AirEau_EauGlyceeeEau: return RT_Id_Fl_Amont.EauExterieur;
                    case E_Systeme_Thermodynamique_Electrique_TripleService.EauGlycolee__Eau_Ou_EauNappe_Eau_et_EauEau_EauChaude: return RT_Id_Fl_Amont.EauExterieur;
                    case E_Systeme_Thermodynamique_Electrique_TripleService.AirEau_EauChaude_ECS: return RT_Id_Fl_Amont.AirExterieur;
                    // Reached only for a value with no case above, such as an unrecognised value
                    // left in the field after the Sys_Thermo_ts setter threw.
                    default: return RT_Id_Fl_Amont.None;
                }
            }
        }
        #endregion
    }
}
