using RE2020.Entree.Gen;
using System;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    #region Generateur thermodynamique à moteur à gaz reversible
    /// <summary>
    /// <para> noformat </para>
    /// classe des données en entré du générateur thermodynamique à moteur
    /// à gaz de type PAC compression
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible))]
    [XmlRoot("Generateur_Thermodynamique_Moteur_Gaz_Reversible")]
    public class RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible : RT_Data_Generateur, IRT_Data_Generateur_Instantane, IRT_Data_Generateur
    {
        #region Attributs
        /// <summary>
        /// Stockage de Rdim
        /// </summary>
        protected int m_Rdim;
        /// <summary>
        /// Identifiant source amont
        /// </summary>
        private int m_Id_Source_Amont;
        /// <summary>
        /// Priorité en chauffage
        /// </summary>
        private int m_Idpriorite_Ch;
        /// <summary>
        /// Priorité en refroidissement
        /// </summary>
        private int m_Idpriorite_Fr;
        /// <summary>
        /// Groupe où est localisée la machine thermodynamique sur boucle d'eau
        /// </summary>
        private int m_Id_Groupe;
        /// <summary>
        /// Données de la machine thermodynamique en chauffage
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible m_Generateur_Thermo_MG_Chauffage;
        /// <summary>
        /// Données de la machine thermodynamique en refroidissement
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible m_Generateur_Thermo_MG_Refroidissement;
        /// <summary>
        /// Machine thermodynamique reversible
        /// </summary>
        private E_Systeme_Thermodynamique_Moteur_Gaz_Reversible m_Sys_Thermo_MG;
        /// <summary>
        /// Combustible gaz 
        /// </summary>
        private E_Combustible_Gaz m_Combustible_Gaz;
        #endregion
        #region Properties
        /// <summary>
        /// <para>Données communes à tous les générateurs</para>
        /// Nombre de générateurs identiques
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Rdim is kept on this object only and is never passed to either sub-generator. The
            // attribute's Min of 1 is not checked by this setter.
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        /// <summary>
        /// No setter and XmlIgnore'd, so Cat_Gen never appears in the XML form. The attribute's
        /// Value is not used by the getter, which always asks the sub-generators.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Catégorie du générateur", Value = "506")]
        public E_Generateur Cat_Gen
        {
            get
            {
                // Cat_Gen is not stored on this object. It is read from the two sub-generators,
                // which must agree. When they differ, the getter throws rather than pick one, so
                // any reader of this property can fail on inconsistent data. That includes
                // data-contract serialisation, since the property is a DataMember.
                if (m_Generateur_Thermo_MG_Chauffage.Cat_Gen != m_Generateur_Thermo_MG_Refroidissement.Cat_Gen)
                    throw new InputDataException
                    ("Les deux générateurs composant le générateurs thermodynamique reversible n'ont pas la même valeur de Cat_Gen", this);
                else return m_Generateur_Thermo_MG_Refroidissement.Cat_Gen;
            }
        }
        /// <summary>
        /// Type du générateur, combinaison possible de plusieurs générateurs heterogénes
        /// </summary>
        internal E_Id_FouGen_Mode8 Id_FouGen_Mod { get { return E_Id_FouGen_Mode8.Chauffage_et_Refroidissement; } }
        /// <summary>
        /// Indice de priorité en chauffage pour la production d'énergie dans le cas d'un générateur mixte.
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get { return m_Idpriorite_Ch; } set { m_Idpriorite_Ch = value; } }
        /// <summary>
        /// Indice de priorité en refroidissement pour la production d'énergie dans le cas d'un générateur mixte
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr { get { return m_Idpriorite_Fr; } set { m_Idpriorite_Fr = value; } }
        /// <summary>
        /// Type de machine thermodynamique reversible
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Type de machine", Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Reversible Sys_Thermo_MG
        {
            // Only the stored field is returned; the sub-generators' types are not read back, so
            // changing them through Generateur_Thermo_MG_Chauffage or
            // Generateur_Thermo_MG_Refroidissement is not reflected here.
            get { return m_Sys_Thermo_MG; }
            set
            {
                // The field is written before the type is checked. After an unrecognised value
                // throws, this getter still returns that value, and the sub-generators keep
                // whatever system types they had before.
                m_Sys_Thermo_MG = value;
                // Keeps each sub-generator's own system type in step with the reversible type.
                // Outdoor air/water maps to the air/water heating GHP and the air/water chiller;
                // outdoor air/recycled air maps to their recycled-air counterparts. Any other
                // value ends in the InputDataException below, which is reported against
                // "Sys_Thermo".
                if (m_Sys_Thermo_MG == E_Systeme_Thermodynamique_Moteur_Gaz_Reversible.Machine_air_exterieur_eau)
                {
                    // Within this class, this setter is the only writer of Sys_Thermo_MG_Ch and
                    // Sys_Thermo_MG_Fr. Both sub-generators must already exist, which the
                    // constructor ensures.
                    m_Generateur_Thermo_MG_Chauffage.Sys_Thermo_MG_Ch = E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_eau;
                    m_Generateur_Thermo_MG_Refroidissement.Sys_Thermo_MG_Fr = E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_eau;
                }
                else if (m_Sys_Thermo_MG == E_Systeme_Thermodynamique_Moteur_Gaz_Reversible.Machine_air_exterieur_air_recycle)
                {
                    // Heating and cooling are always switched together, so the two sub-generators
                    // never describe different machine kinds through this setter.
                    m_Generateur_Thermo_MG_Chauffage.Sys_Thermo_MG_Ch = E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_air_recycle;
                    m_Generateur_Thermo_MG_Refroidissement.Sys_Thermo_MG_Fr = E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_air_recycle;
                }
                else throw new InputDataException("Le type de machine thermodynamique reversible" + m_Sys_Thermo_MG.ToString() + "n'est pas reconnu"
                    , this, "Sys_Thermo");
            }
        }
        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont
        {
            // The upstream source id lives only in the sub-generators. The getter reads the
            // heating one and relies on the setter having written the same value into the cooling
            // one. If a sub-generator's Id_Source_Amont were changed directly, this getter would
            // report only the heating value.
            get { return m_Generateur_Thermo_MG_Chauffage.Id_Source_Amont; }
            // Both sub-generators receive the same id, so heating and cooling refer to one
            // upstream source.
            set { m_Generateur_Thermo_MG_Chauffage.Id_Source_Amont = value;
                m_Generateur_Thermo_MG_Refroidissement.Id_Source_Amont = value; }
        }
        /// <summary>
        /// <para>Le choix est donné dans le catalogue, si le générateur n'est pas relié à un réseau d'eau mettre la valeur 0:Pas de groupe</para>
        /// Groupe où est localisée la machine thermodynamique sur boucle d'eau
        /// </summary>
        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau"
        , Link = "projet/batiment/zone/groupe")]
        [DataMember]
        [RentaRo_Property(Value = "0", Min = "0")]
        public int Id_Groupe { get { return m_Id_Groupe; } set { m_Id_Groupe = value; } }
        /// <summary>
        /// Combustible gaz
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz { get { return m_Combustible_Gaz; } set { m_Combustible_Gaz = value; } }

        #region Chauffage
        /// <summary>
        /// Statut des données de performance en chauffage
        /// </summary>
        [RentaRo_Group("Chauffage")]
        [DataMember]
        [RentaRo_Property
        (Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage", Value = "0")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            // This class holds no heating data of its own: every heating property forwards to the
            // heating sub-generator. Here the status maps to that sub-generator's
            // Statut_Donnee_PC.
            get { return m_Generateur_Thermo_MG_Chauffage.Statut_Donnee_PC; }
            set { m_Generateur_Thermo_MG_Chauffage.Statut_Donnee_PC = value; }
        }
        /// <summary>
        /// Température aval pour la machine air extérieur / eau en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeurs des températures aval pour la machine air extérieur / eau en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Theta_Aval_Air_Exterieur_Eau_Ch; } set { m_Generateur_Thermo_MG_Chauffage.Theta_Aval_Air_Exterieur_Eau_Ch = value; } }
        /// <summary>
        /// Température amont pour la machine air extérieur / eau en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeurs des températures amont pour la machine air extérieur / eau en chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Theta_Amont_Air_Exterieur_Eau_Ch; } set { m_Generateur_Thermo_MG_Chauffage.Theta_Amont_Air_Exterieur_Eau_Ch = value; } }
        /// <summary>
        /// Température aval pour la machine air extérieur / air recyclé en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle_Ch; } set { m_Generateur_Thermo_MG_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value; } }
        /// <summary>
        /// Température amont pour la machine air extérieur / air recyclé en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle_Ch; } set { m_Generateur_Thermo_MG_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des performances en chauffage 
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property
        (Title = "Matrice des performances en chauffage", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Performance; } set { m_Generateur_Thermo_MG_Chauffage.Performance = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des performances en chauffage 
        /// </summary>
        [XmlElement("GUE_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String GUE_Ch_DTO
        {
            // XmlSerializer cannot handle multidimensional arrays, so GUE_Ch is XmlIgnore'd and
            // this string carries the matrix under the element name "GUE_Ch". The text layout is
            // whatever Outils_Data writes and reads back.
            get { return new Outils_Data().ConvertDouble2DArrayToString(GUE_Ch); }
            // The parsed matrix goes through GUE_Ch, so it lands in the heating sub-generator's
            // Performance like any other assignment.
            set { GUE_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// Matrice des indicateurs de certification ou de justificiation en Chauffage
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property
        (Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Statut_COR_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Statut_COR; } set { m_Generateur_Thermo_MG_Chauffage.Statut_COR = value; } }
        /// <summary>
        /// Matrice des indicateurs de certification ou de justificiation en Chauffage
        /// </summary>
        [XmlElement("Statut_COR_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Statut_COR_Ch_DTO
        {
            // Same string transport as GUE_Ch_DTO, under the element name "Statut_COR_Ch". The
            // matrix holds indicators limited to 0..2 by its attribute; those limits are not
            // checked here.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Statut_COR_Ch); }
            // The parsed matrix is stored in the heating sub-generator's Statut_COR.
            set { Statut_COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des puissances absorbées en gaz à pleine charge en chauffage
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property
        (Title = "Matrice des puissances absorbées en gaz à pleine charge en chauffage", Unit = "kW"
        , Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Pabs; } set { m_Generateur_Thermo_MG_Chauffage.Pabs = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des puissances absorbées en gaz à pleine charge en chauffage
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Pabs_Ch_DTO
        {
            // Same string transport, under the element name "Pabs_Ch", for the full-load gas input
            // matrix in kW.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
            // Ends up in the heating sub-generator's Pabs.
            set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property
        (Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage", Unit = "kW"
        , Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_uext_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Paux_uext; } set { m_Generateur_Thermo_MG_Chauffage.Paux_uext = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage
        /// </summary>
        [XmlElement("Paux_uext_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Paux_uext_Ch_DTO
        {
            // Same string transport, under the element name "Paux_uext_Ch", for the outdoor-unit
            // auxiliary power matrix in kW.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Paux_uext_Ch); }
            // Ends up in the heating sub-generator's Paux_uext.
            set { Paux_uext_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Statut valeur pivot des méthodes : GUE_Pivot
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot
        { get { return m_Generateur_Thermo_MG_Chauffage.Statut_Val_GUE_Pivot; } set { m_Generateur_Thermo_MG_Chauffage.Statut_Val_GUE_Pivot = value; } }
        /// <summary>
        /// Valeur pivot déclarée de la performance des machines en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeur pivot déclarée de la performance des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée"
        , Value = "0", Min = "0")]
        public double Val_GUE_Pivot
        {
            // Stored in the heating sub-generator only. The attribute's Min of 0 is not enforced
            // by this setter; the raw value is passed on.
            get { return m_Generateur_Thermo_MG_Chauffage.Val_GUE_Pivot; }
            set { m_Generateur_Thermo_MG_Chauffage.Val_GUE_Pivot = value; }
        }
        /// <summary>
        /// <para>noformat</para>
        /// Valeur pivot déclarée de la puissance absorbée en gaz
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeur pivot déclarée de la puissance absorbée en gaz en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW"
        , Value = "0", Min = "0")]
        public double Val_Pabs_Pivot_Ch
        {
            // Heating gas-input pivot in kW. Val_Pabs_Pivot_Fr writes the member of the same name
            // on the cooling sub-generator, so the two pivots never share storage.
            get { return m_Generateur_Thermo_MG_Chauffage.Val_Pabs_Pivot; }
            set { m_Generateur_Thermo_MG_Chauffage.Val_Pabs_Pivot = value; }
        }
        /// <summary>
        /// Statut valeur pivot des méthodes : Paux_uext_Pivot
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut de la valeur pivot de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Ch
        { get { return m_Generateur_Thermo_MG_Chauffage.Statut_Val_Paux_uext_Pivot; } set { m_Generateur_Thermo_MG_Chauffage.Statut_Val_Paux_uext_Pivot = value; } }
        /// <summary>
        /// Valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW"
        , Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot_Ch
        {
            // Heating outdoor-unit auxiliary pivot in kW, stored in the heating sub-generator's
            // Val_Paux_uext_Pivot; no range check is applied here.
            get { return m_Generateur_Thermo_MG_Chauffage.Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Chauffage.Val_Paux_uext_Pivot = value; }
        }
        /// <summary>
        /// Statut puissance auxiliaire UE
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Statut_Paux_uint; } set { m_Generateur_Thermo_MG_Chauffage.Statut_Paux_uint = value; } }
        /// <summary>
        /// Valeur déclarée de la puissance absorbée par les unités intérieures
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée"
        , Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Paux_uint; } set { m_Generateur_Thermo_MG_Chauffage.Paux_uint = value; } }
        #region Donnée complémentaire hors-certification concernant limitation en température.
        /// <summary>
        /// Donnée complémentaire hors-certification concernant limitation en température.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property
        (Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0")]
        public E_Lim_T Lim_Theta_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Lim_Theta; } set { m_Generateur_Thermo_MG_Chauffage.Lim_Theta = value; } }
        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne
        /// peut plus fonctionner
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av { get { return m_Generateur_Thermo_MG_Chauffage.Theta_Max_Av; } set { m_Generateur_Thermo_MG_Chauffage.Theta_Max_Av = value; } }
        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine 
        /// ne peut plus fonctionner
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage",
        Unit = "°C", Value = "0")]
        public double Theta_Min_Am { get { return m_Generateur_Thermo_MG_Chauffage.Theta_Min_Am; } set { m_Generateur_Thermo_MG_Chauffage.Theta_Min_Am = value; } }
        #endregion
        #region Interface IRT_Data_Generateur_Instantane
        /// <summary>
        /// Type de fluide en amont
        /// </summary>
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont { get { return RT_Id_Fl_Amont.Air; } }
        #endregion
        #region Donnees hors-certification.
        /// <summary>
        /// Paramétrage du fonctionnement continu de la machine
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property
        (Title = "Type de fonctionnement du moteur en chauffage", Value = "1")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Fonct_Moteur; } set { m_Generateur_Thermo_MG_Chauffage.Fonct_Moteur = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Statut des valeurs retenues pour le paramétrage du fonctionnement
        /// continu de la machine
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en chauffage", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Statut_CP; } set { m_Generateur_Thermo_MG_Chauffage.Statut_CP = value; } }
        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Taux minimal de charge en fonctionnement continu en chauffage"
        , Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch { get { return m_Generateur_Thermo_MG_Chauffage.LRcontmin; } set { m_Generateur_Thermo_MG_Chauffage.LRcontmin = value; } }
        /// <summary>
        /// Correction performance en fonctionnement continu 
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Correction performance en fonction de la charge à LRcontmin en chauffage"
        , Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch { get { return m_Generateur_Thermo_MG_Chauffage.CCP_LRcontmin; } set { m_Generateur_Thermo_MG_Chauffage.CCP_LRcontmin = value; } }
        /// <summary>
        /// Statut valeur Paux0
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage"
        , Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Statut_Paux0; } set { m_Generateur_Thermo_MG_Chauffage.Statut_Paux0 = value; } }
        /// <summary>
        /// Puissance d'auxiliaire à charge nulle
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Puissances d’auxiliaires à charge nulle en chauffage", Unit = "kW"
        , Value = "0", Min = "0")]
        public double Paux0_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Paux0; } set { m_Generateur_Thermo_MG_Chauffage.Paux0 = value; } }
        /// <summary>
        /// Typologie d'émetteur
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Typologie du système d'émission de chaud", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch { get { return m_Generateur_Thermo_MG_Chauffage.Typo_Emetteur; } set { m_Generateur_Thermo_MG_Chauffage.Typo_Emetteur = value; } }
        #endregion
        #endregion
        #region Refroidissement
        /// <summary>
        /// Statut des données de performance en refroidissement
        /// </summary>
        [RentaRo_Group("Refroidissement")]
        [DataMember]
        [RentaRo_Property
        (Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refroidissement", Value = "0")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            // Every cooling property forwards to the cooling sub-generator. Here the status maps
            // to that sub-generator's Statut_Donnee_PC, separate from the heating one.
            get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Donnee_PC; }
            set { m_Generateur_Thermo_MG_Refroidissement.Statut_Donnee_PC = value; }
        }
        /// <summary>
        /// Température aval pour la machine air extérieur / eau en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeurs des températures aval pour la machine air extérieur / eau en refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Aval_Air_Exterieur_Eau_Fr; } set { m_Generateur_Thermo_MG_Refroidissement.Theta_Aval_Air_Exterieur_Eau_Fr = value; } }
        /// <summary>
        /// Température amont pour la machine air extérieur / eau en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeurs des températures amont pour la machine air extérieur / eau en refroidissement", Value = "1")]
        public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Amont_Air_Exterieur_Eau_Fr; } set { m_Generateur_Thermo_MG_Refroidissement.Theta_Amont_Air_Exterieur_Eau_Fr = value; } }
        /// <summary>
        /// Température aval pour la machine air extérieur / air recyclé en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        { get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; } set { m_Generateur_Thermo_MG_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; } }
        /// <summary>
        /// Température amont pour la machine air extérieur / air recyclé en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        { get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; } set { m_Generateur_Thermo_MG_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des performances en refroidissement 
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property
        (Title = "Matrice des performances en refroidissement", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] EER { get { return m_Generateur_Thermo_MG_Refroidissement.Performance; } set { m_Generateur_Thermo_MG_Refroidissement.Performance = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des performances en refroidissement 
        /// </summary>
        [XmlElement("EER")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String EER_DTO
        {
            // Same string transport, under the element name "EER", for the cooling performance
            // matrix.
            get { return new Outils_Data().ConvertDouble2DArrayToString(EER); }
            // In cooling, the sub-generator's Performance holds the EER matrix; the same member
            // holds GUE in heating, so the mode is known only from which sub-generator is
            // addressed.
            set { EER = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// Matrice des indicateurs de certification ou de justificiation en refroidissement
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property
        (Title = "Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Statut_COR_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Statut_COR; } set { m_Generateur_Thermo_MG_Refroidissement.Statut_COR = value; } }
        /// <summary>
        /// Matrice des indicateurs de certification ou de justificiation en refroidissement
        /// </summary>
        [XmlElement("Statut_COR_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Statut_COR_Fr_DTO
        {
            // Same string transport, under the element name "Statut_COR_Fr".
            get { return new Outils_Data().ConvertDouble2DArrayToString(Statut_COR_Fr); }
            // Ends up in the cooling sub-generator's Statut_COR.
            set { Statut_COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des puissances absorbées en gaz à pleine charge en refroidissement
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property
        (Title = "Matrice des puissances absorbées en gaz à pleine charge en refroidissement", Unit = "kW"
        , Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Pabs; } set { m_Generateur_Thermo_MG_Refroidissement.Pabs = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des puissances absorbées en gaz à pleine charge en refroidissement
        /// </summary>
        [XmlElement("Pabs_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Pabs_Fr_DTO
        {
            // Same string transport, under the element name "Pabs_Fr".
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Fr); }
            // Ends up in the cooling sub-generator's Pabs.
            set { Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property
        (Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement", Unit = "kW"
        , Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_uext_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Paux_uext; } set { m_Generateur_Thermo_MG_Refroidissement.Paux_uext = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement
        /// </summary>
        [XmlElement("Paux_uext_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Paux_uext_Fr_DTO
        {
            // Same string transport, under the element name "Paux_uext_Fr".
            get { return new Outils_Data().ConvertDouble2DArrayToString(Paux_uext_Fr); }
            // Ends up in the cooling sub-generator's Paux_uext.
            set { Paux_uext_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// Statut valeur pivot des méthodes : EER_Pivot
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_EER_Pivot { get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Val_GUE_Pivot; }
            // The cooling sub-generator has no EER-named member. The EER pivot status is kept in
            // its Statut_Val_GUE_Pivot, just as its EER matrix is kept in Performance.
            set { m_Generateur_Thermo_MG_Refroidissement.Statut_Val_GUE_Pivot = value; } }
        /// <summary>
        /// Valeur pivot déclarée de l'EER des machines en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeur pivot déclarée de la performance des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée"
        , Value = "0", Min = "0")]
        public double Val_EER_Pivot
        {
            // The cooling pivot is stored in the cooling sub-generator's Val_GUE_Pivot. It is
            // independent of Val_GUE_Pivot on this class, which writes the heating sub-generator's
            // member of the same name.
            get { return m_Generateur_Thermo_MG_Refroidissement.Val_GUE_Pivot; }
            set { m_Generateur_Thermo_MG_Refroidissement.Val_GUE_Pivot = value; }
        }
        /// <summary>
        /// <para>noformat</para>
        /// Valeur pivot déclarée de la puissance absorbée en gaz 
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeur pivot déclarée de la puissance absorbée en gaz en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée"
        , Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Pivot_Fr
        {
            // Cooling gas-input pivot in kW, kept apart from the heating one by living on the
            // other sub-generator.
            get { return m_Generateur_Thermo_MG_Refroidissement.Val_Pabs_Pivot; }
            set { m_Generateur_Thermo_MG_Refroidissement.Val_Pabs_Pivot = value; }
        }
        /// <summary>
        /// Statut valeur pivot des méthodes : Paux_uext_Pivot
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Fr
        { get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Val_Paux_uext_Pivot; } set { m_Generateur_Thermo_MG_Refroidissement.Statut_Val_Paux_uext_Pivot = value; } }
        /// <summary>
        /// Valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW"
        , Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot_Fr
        {
            // Cooling counterpart of Val_Paux_uext_Pivot_Ch, stored in the cooling sub-generator's
            // Val_Paux_uext_Pivot.
            get { return m_Generateur_Thermo_MG_Refroidissement.Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Refroidissement.Val_Paux_uext_Pivot = value; }
        }
        /// <summary>
        /// Statut puissance auxiliaire UE
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Paux_uint; } set { m_Generateur_Thermo_MG_Refroidissement.Statut_Paux_uint = value; } }
        /// <summary>
        /// Valeur déclarée de la puissance absorbée par les unités intérieures
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée"
        , Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Paux_uint; } set { m_Generateur_Thermo_MG_Refroidissement.Paux_uint = value; } }
        #region Donnée complémentaire hors-certification concernant limitation en température.
        /// <summary>
        /// Donnée complémentaire hors-certification concernant limitation en température.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property
        (Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0")]
        public E_Lim_T Lim_Theta_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Lim_Theta; } set { m_Generateur_Thermo_MG_Refroidissement.Lim_Theta = value; } }
        /// <summary>
        /// Température maximale amont au dessus de laquelle la machine ne
        /// peut plus fonctionner
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am { get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Max_Am; } set { m_Generateur_Thermo_MG_Refroidissement.Theta_Max_Am = value; } }
        /// <summary>
        /// Température minimale aval en-dessous de laquelle la machine 
        /// ne peut plus fonctionner
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement",
         Unit = "°C", Value = "0")]
        public double Theta_Min_Av { get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Min_Av; } set { m_Generateur_Thermo_MG_Refroidissement.Theta_Min_Av = value; } }
        #endregion
        #region Donnees hors-certification.
        /// <summary>
        /// Paramétrage du fonctionnement continu de la machine
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property
        (Title = "Type de fonctionnement du moteur en refroidissement", Value = "1")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Fonct_Moteur; } set { m_Generateur_Thermo_MG_Refroidissement.Fonct_Moteur = value; } }
        /// <summary>
        /// <para>noformat</para>
        /// Statut des valeurs retenues pour le paramétrage du fonctionnement
        /// continu de la machine
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Statut_CP; } set { m_Generateur_Thermo_MG_Refroidissement.Statut_CP = value; } }
        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Taux minimal de charge en fonctionnement continu en refroidissement"
        , Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.LRcontmin; } set { m_Generateur_Thermo_MG_Refroidissement.LRcontmin = value; } }
        /// <summary>
        /// Correction performance en fonctionnement continu 
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement"
        , Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.CCP_LRcontmin; } set { m_Generateur_Thermo_MG_Refroidissement.CCP_LRcontmin = value; } }
        /// <summary>
        /// Statut valeur Paux0
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en refroidissement"
        , Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Paux0; } set { m_Generateur_Thermo_MG_Refroidissement.Statut_Paux0 = value; } }
        /// <summary>
        /// Puissance d'auxiliaire à charge nulle
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Puissances d’auxiliaires à charge nulle en refroidissement", Unit = "kW"
        , Value = "0", Min = "0")]
        public double Paux0_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Paux0; } set { m_Generateur_Thermo_MG_Refroidissement.Paux0 = value; } }
        /// <summary>
        /// Typologie d'émetteur
        /// </summary>
        [DataMember]
        [RentaRo_Property
        (Title = "Typologie du système d'émission de Froid", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr { get { return m_Generateur_Thermo_MG_Refroidissement.Typo_Emetteur; } set { m_Generateur_Thermo_MG_Refroidissement.Typo_Emetteur = value; } }
        #endregion
        #endregion
        #endregion
        #region IRT_Data_Generateur_Thermodynamique_GAZ_PC
        /// <summary>
        /// Générateur thermodynamique non-reversible équivalent en chaud
        /// </summary>
        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible Generateur_Thermo_MG_Chauffage
        { get { return m_Generateur_Thermo_MG_Chauffage; } }
        /// <summary>
        /// Générateur thermodynamique non-reversible équivalent en froid
        /// </summary>
        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible Generateur_Thermo_MG_Refroidissement
        { get { return m_Generateur_Thermo_MG_Refroidissement; } }
        /// <summary>
        /// Position du point pivot pour la méthode GUE_Pivot
        /// en chauffage
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivotCh { get { return m_Generateur_Thermo_MG_Chauffage.PositionValeurPivot; } }
        /// <summary>
        /// Position du point pivot pour la méthode GUE_Pivot
        /// en mode froid
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivotFr { get { return m_Generateur_Thermo_MG_Refroidissement.PositionValeurPivot; } }
        #endregion
        #region Methodes
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible()
        {
            // Initialisation du generateur thermodynamique non-reversible équivalent en Chauffage ********
            m_Generateur_Thermo_MG_Chauffage = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible
    ();
            // Each sub-generator is fixed to one mode here. The reversible object itself always
            // reports Chauffage_et_Refroidissement through Id_FouGen_Mod, whatever the
            // sub-generators hold.
            m_Generateur_Thermo_MG_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mod6.Chauffage;
            // Initialisation du generateur thermodynamique non-reversible équivalent en Refroidissement ********
            m_Generateur_Thermo_MG_Refroidissement = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible
    ();
            // Both sub-generators must exist before any forwarding property is used, because every
            // forwarding accessor dereferences them without a null check.
            m_Generateur_Thermo_MG_Refroidissement.Id_FouGen_Mod = E_Id_FouGen_Mod6.Refroidissement;
        }
        /// <summary>
        /// Destructeur de la classe
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible()
        {
            #region Destruction ********
            m_Generateur_Thermo_MG_Chauffage = null;
            m_Generateur_Thermo_MG_Refroidissement = null;
            #endregion
        }
        #endregion
    }
    #endregion
}
