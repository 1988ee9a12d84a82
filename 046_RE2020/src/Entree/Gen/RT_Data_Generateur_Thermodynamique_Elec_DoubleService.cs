/*
 * Presents one electric thermodynamic double-service generator as a single input object by
 * wrapping two RT_Data_Generateur_Thermodynamique_Elec_NonReversible instances, one for heating
 * and one for ECS, both created in the constructor. Most public properties pass straight through:
 * `_Ch` members read and write the heating child, and `_Ecs` members read and write the ECS child.
 * Shared settings, such as Rdim, Id_Source_Amont and the partial-load parameters, are written to
 * both children but read back from the heating one. Assigning Sys_Thermo_ds gives each child a
 * matching system type, and Id_Fl_Amont derives the upstream flow from that same choice on every
 * read. Matrices stay out of XML as double[,] and travel through string DTO properties converted
 * with Outils_Data.
 */
using RE2020;
using RE2020.Extensions;
using System;
using System.Runtime.InteropServices;
using RentaRo;
using System.Xml.Serialization;
using RE2020.Extensions.Enums;
using System.Runtime.Serialization;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// <para>Data générateur</para>
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Elec_DoubleService")]
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Elec_DoubleService))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Elec_DoubleService")]
    public class RT_Data_Generateur_Thermodynamique_Elec_DoubleService : RT_Data_Generateur_Thermodynamique
    {
        //----------------------------------
        // PROPRIETES DYNAMIQUES
        //----------------------------------

        #region Propriétés dynamiques

        // Propriétés internes de type réseaux
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Chauffage;
        /// <summary>
        /// Gives code in the same assembly access to the heating child. Every `_Ch` wrapper and
        /// every shared getter below reads this instance, so a change made directly on it shows
        /// through this object's public properties.
        /// </summary>
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }
        /// <summary>
        /// Backing field for the ECS child. Only the `_Ecs` wrappers read it, while the shared
        /// setters also write it so it stays in step with the heating child.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Ecs;
        /// <summary>
        /// Gives code in the same assembly access to the ECS child. A shared setting changed
        /// directly here is not reported by the shared getters, because they read the heating child
        /// only.
        /// </summary>
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Ecs { get { return m_Generateur_Thermo_Ecs; } }

        #endregion Propriétés dynamiques

        //----------------------------------
        // METHODES
        //----------------------------------

        #region Constructeur par défaut

        public RT_Data_Generateur_Thermodynamique_Elec_DoubleService()
        {
            // Both children are created here because every property in this class dereferences
            // them without a null check. They must therefore exist before any property is read or
            // set.
            m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            // Name is copied once, from whatever the base type holds at this moment. Nothing in
            // this class copies it to the children again later.
            this.m_Generateur_Thermo_Chauffage.Name = this.Name;
            // The two children are set up identically except for Id_FouGen_Mod: e1 for the heating
            // child here and e3 for the ECS child below.
            m_Generateur_Thermo_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.e1;
            // The ECS child is built the same way as the heating child: a new instance that
            // receives this object's current Name.
            m_Generateur_Thermo_Ecs = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            this.m_Generateur_Thermo_Ecs.Name = this.Name;
            m_Generateur_Thermo_Ecs.Id_FouGen_Mod = E_Id_FouGen_Mode7.e3;
        }

        #endregion Constructeur par défaut

        #region Destructeur

        /// <summary>
        /// Fonction appelée au moment de la suppression de l'objet (libération de la mémoire)
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Elec_DoubleService()
        {
            // Drops the references to both children when the runtime finalizes this object.
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_Ecs = null;
        }

        #endregion Destructeur

        #region Rdim

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        [DataMember]
        public override int Rdim
        {
            // The getter reports the heating child's count only. The setter keeps both children
            // equal, so the two counts match unless one child was changed directly through its
            // internal accessor.
            get { return m_Generateur_Thermo_Chauffage.Rdim; }
            set
            {
                // Both children receive the same count; for example, setting 3 gives Rdim 3 on the
                // heating child and on the ECS child. The Min = 1 in the attribute is only
                // declared, and this setter does not check it.
                m_Generateur_Thermo_Chauffage.Rdim = value;
                m_Generateur_Thermo_Ecs.Rdim = value;
            }
        }

        #endregion Rdim

        #region Priorité

        /// <summary>
        /// Indice de priorité en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        [DataMember]
        public int Idpriorite_Ch
        {
            // The heating priority is stored only on the heating child. This class never writes
            // the ECS child's Idpriorite_Ch.
            get { return m_Generateur_Thermo_Chauffage.Idpriorite_Ch; }
            set { m_Generateur_Thermo_Chauffage.Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Indice de priorité en Ecs
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        [DataMember]
        public int Idpriorite_Ecs
        {
            // Reads and writes Idpriorite_Ecs on the ECS child only. The heating child's own
            // Idpriorite_Ecs is left untouched, so each priority lives on the child that serves
            // that use.
            get { return m_Generateur_Thermo_Ecs.Idpriorite_Ecs; }
            set { m_Generateur_Thermo_Ecs.Idpriorite_Ecs = value; }
        }

        #endregion Priorité

        #region Id_Source_Amont

        /// <summary>
        /// A single upstream source feeds both services, so the link identifier chosen here is
        /// written to both children.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        [DataMember]
        public int Id_Source_Amont
        {
            // Read from the heating child. The setter below keeps the ECS copy equal.
            get { return m_Generateur_Thermo_Chauffage.Id_Source_Amont; }
            set
            {
                m_Generateur_Thermo_Chauffage.Id_Source_Amont = value;
                m_Generateur_Thermo_Ecs.Id_Source_Amont = value;
            }
        }

        #endregion Id_Source_Amont

        #region Sys_Thermo_ds

        /// <summary>
        /// Backing field for the double-service choice; it holds the enum's default value until
        /// assigned. Until Sys_Thermo_ds is set, the children keep whatever system types their own
        /// constructors gave them.
        /// </summary>
        private E_Systeme_Thermodynamique_Electrique_DoubleService m_Sys_Thermo;

        /// <summary>
        /// This selector carries no DataMember. As a public read/write property that is not
        /// XmlIgnore'd, however, XmlSerializer writes it, and loading XML runs the setter again so
        /// the two child system types are re-derived from the stored value.
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement double service", Value = "1")]
        /// <summary>
        /// Sélection du système double service
        /// </summary>
        public E_Systeme_Thermodynamique_Electrique_DoubleService Sys_Thermo_ds
        {
            get { return m_Sys_Thermo; }
            set
            {
                // The value is stored before the mapping. If it is none of the five handled cases,
                // InputDataException is thrown with this property's name; the field then keeps the
                // new value while both children keep their earlier system types.
                m_Sys_Thermo = value;

                // Each double-service type gives one heating system type and one ECS system type.
                // The mapping is not one-to-one: this extract-air case and the multi-service heat
                // pump case both give the same ECS type.
                if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Ballon_sur_air_extrait_de_logements_thermodynamique_à_compression_électrique)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Système_thermodynamique_sur_air_extrait_à_compression_électrique;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Ballon_sur_air_extrait_des_logements_thermodynamique_à_compression_électrique;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Ballon_sur_eau_de_nappe_thermodynamique_à_compression_électrique)
                {
                    // The groundwater case maps to groundwater types on both sides, and
                    // Id_Fl_Amont below reports it as Nappe_Eau.
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Système_thermodynamique_sur_eau_de_nappe_à_compression_electrique;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Ballon_sur_eau_de_nappe_thermodynamique_à_compression_électrique;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Ballon_sur_air_ambiant_à_compression_électrique)
                {
                    // The ambient-air case maps to ambient-air types on both sides, and
                    // Id_Fl_Amont below reports it as Air, like the exterior-air case.
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Système_thermodynamique_sur_air_ambiant_à_compression_électrique;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Ballon_sur_air_ambiant_à_compression_électrique;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Ballon_sur_air_extérieur_à_compression_électrique)
                {
                    // The exterior-air ballon sets the heating child to
                    // Système_thermodynamique_sur_air_extrait_et_air_extérieur_à_compression_éléctrique,
                    // while the ECS child gets the plain exterior-air ballon type.
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Système_thermodynamique_sur_air_extrait_et_air_extérieur_à_compression_éléctrique;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Ballon_sur_air_extérieur_à_compression_électrique;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_à_compression_multi_service_air_extérieur_air_extrait_double_service_et_eau_glycolée)
                {
                    // The multi-service heat pump uses the ventilation-air heating type and shares
                    // its ECS type with the extract-air ballon case.
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Système_thermodynamique_sur_air_de_ventilation_à_compression_electrique;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Ballon_sur_air_extrait_des_logements_thermodynamique_à_compression_électrique;
                }
                else throw new Extensions.InputDataException("Le type de pompe à chaleur double service" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo_ds");
            }
        }

        #endregion Sys_Thermo_ds

        #region Générateur Thermo Chauffage

        #region Statut_Donnee

        /// <summary>
        /// Heating block: from here to the end of its Lim_T_S region, every property reads and
        /// writes m_Generateur_Thermo_Chauffage alone, so none of them changes the ECS child. This
        /// attribute tags the first member with the group name "Performances à pleine charge".
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// </summary>
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            // The certified-or-measured status is kept per service: this one on the heating child,
            // and Statut_Donnee_Ecs on the ECS child.
            get { return m_Generateur_Thermo_Chauffage.Statut_Donnee; }
            set { m_Generateur_Thermo_Chauffage.Statut_Donnee = value; }
        }

        #endregion Statut_Donnee

        #region Theta_Aval_Air_Eau_Ch

        /// <summary>
        /// Several machine families below each have an aval/amont temperature pair. This class
        /// stores every pair whatever Sys_Thermo_ds holds and does not check that they agree with
        /// it.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage
        /// </summary>
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            // Pass-through to the heating child's Theta_Aval_Air_Eau_Ch. The heating enum types
            // differ from the ECS ones, so a heating value cannot be assigned to an ECS property.
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch; }
            set { m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch = value; }
        }

        #endregion Theta_Aval_Air_Eau_Ch

        #region Theta_Amont_Air_Eau_Ch

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        /// <summary>
        /// Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage
        /// </summary>
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            // The upstream counterpart of Theta_Aval_Air_Eau_Ch, stored on the heating child only.
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch; }
            set { m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch = value; }
        }

        #endregion Theta_Amont_Air_Eau_Ch

        #region Theta_Aval_Air_Extrait_Air_Recycle_Ch

        /// <summary>
        /// The ECS block has no matching air-recycle pair, so only the heating child receives these
        /// two values.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        /// <summary>
        /// Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage
        /// </summary>
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Extrait_Air_Recycle_Ch
        {
            // The wrapper name says Air_Extrait, but the child member it maps to is
            // Theta_Aval_Air_Exterieur_Air_Recycle. Search the child by that name.
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle; }
            set { m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle = value; }
        }

        #endregion Theta_Aval_Air_Extrait_Air_Recycle_Ch

        #region Theta_Amont_Air_Extrait_Air_Recycle

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        /// <summary>
        /// Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage
        /// </summary>
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Extrait_Air_Recycle_Ch
        {
            // Maps to the child's Theta_Amont_Air_Exterieur_Air_Recycle, with the same
            // Extrait/Exterieur name difference as the aval property.
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle; }
            set { m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle = value; }
        }

        #endregion Theta_Amont_Air_Extrait_Air_Recycle_Ch

        #region Theta_Aval_Eau_De_Nappe_Eau_Ch

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage
        /// </summary>
        public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau_Ch
        {
            // Groundwater/water pair for heating. The matching heating child members carry no
            // `_Ch` suffix, while the ECS block uses members ending in `_Ecs`.
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau; }
            set { m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau = value; }
        }

        #endregion Theta_Aval_Eau_De_Nappe_Eau_Ch

        #region Theta_Amont_Eau_De_Nappe_Eau_Ch

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage
        /// </summary>       
        public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau_Ch
        {
            // Upstream groundwater temperatures, written to the heating child alone.
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau; }
            set { m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau = value; }
        }

        #endregion Theta_Amont_Eau_De_Nappe_Eau_Ch

        #region Theta_Aval_Eau_Glycolee_Eau_Ch

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage
        /// </summary>
        public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau_Ch
        {
            // Glycol-water pair for heating, again mapped to heating child members without a
            // service suffix.
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau; }
            set { m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau = value; }
        }

        #endregion Theta_Aval_Eau_Glycolee_Eau_Ch

        #region Theta_Amont_Eau_Glycolee_Eau_Ch

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage
        /// </summary>
        public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau_Ch
        {
            // Upstream glycol-water temperatures, written to the heating child alone.
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau; }
            set { m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau = value; }
        }

        #endregion Theta_Amont_Eau_Glycolee_Eau_Ch

        #region Theta_Amont_Sol_Eau_Ch

        /// <summary>
        /// This attribute title does not say which machine it refers to. The property maps to the
        /// heating child's Theta_Amont_Sol_Eau_Ch.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage
        /// </summary>
        public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
        {
            // Pass-through with no conversion; the enum value is handed to the heating child as
            // given.
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Sol_Eau_Ch; }
            set { m_Generateur_Thermo_Chauffage.Theta_Amont_Sol_Eau_Ch = value; }
        }

        #endregion Theta_Amont_Sol_Eau_Ch

        #region Theta_Aval_Sol_Eau_Ch

        /// <summary>
        /// Downstream partner of Theta_Amont_Sol_Eau_Ch, also stored on the heating child.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolé/eau en fonctionnement chauffage
        /// </summary>
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        {
            // Pass-through to the heating child's Theta_Aval_Sol_Eau_Ch.
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Sol_Eau_Ch; }
            set { m_Generateur_Thermo_Chauffage.Theta_Aval_Sol_Eau_Ch = value; }
        }

        #endregion Theta_Aval_Sol_Eau_Ch

        #region Performance

        /// <summary>
        /// XmlSerializer cannot serialize a double[,], so the matrix itself is XmlIgnore'd and
        /// reaches XML only through Performance_DTO_Ch below. The getter returns whatever the
        /// heating child's Performance returns.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        /// <summary>
        /// Matrice des performances pleine charge en Chauffage
        /// </summary>
        public double[,] Performance_Ch
        {
            // The attribute declares Min = 0 for the cells, but neither accessor here inspects the
            // matrix contents.
            get { return m_Generateur_Thermo_Chauffage.Performance; }
            set { m_Generateur_Thermo_Chauffage.Performance = value; }
        }

        /// <summary>
        /// String twin of Performance_Ch, written under the element name Performance_Ch so the XML
        /// keeps the matrix's name. The Browsable and EditorBrowsable attributes keep it out of
        /// property grids and code completion.
        /// </summary>
        [System.Xml.Serialization.XmlElement("Performance_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            // Each read creates a new Outils_Data and converts the heating child's current matrix,
            // so the string reflects the present values; two reads convert twice.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Performance_Ch); }
            // The parsed matrix goes through Performance_Ch rather than straight to the child, so
            // the wrapper's setter also runs when XML is loaded.
            set { this.Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        #endregion Performance

        #region Pabs

        /// <summary>
        /// Same pattern as Performance_Ch: an XML-ignored matrix, declared in kW by the attribute,
        /// serialized through Pabs_DTO_Ch.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        /// <summary>
        /// Matrice des puissances absorbées à pleine charge en Chauffage
        /// </summary>
        public double[,] Pabs_Ch
        {
            // Pass-through to the heating child's Pabs, with no check of its size against
            // Performance_Ch.
            get { return m_Generateur_Thermo_Chauffage.Pabs; }
            set { m_Generateur_Thermo_Chauffage.Pabs = value; }
        }

        /// <summary>
        /// String form of Pabs_Ch, stored in XML under the element name Pabs_Ch and hidden from
        /// editing tools.
        /// </summary>
        [System.Xml.Serialization.XmlElement("Pabs_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch
        {
            // Converts the heating child's absorbed-power matrix on every read.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Ch); }
            // Parsed text is routed through Pabs_Ch and lands on the heating child.
            set { this.Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        #endregion Pabs

        #region COR

        /// <summary>
        /// Indicator matrix whose cells the attribute limits to 0–2. Nothing here enforces that
        /// range or compares its size with Performance_Ch.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        /// <summary>
        /// Matrice des indicateurs de certification (1) ou justification (2) la matrice de performance pleine charge en chauffage (Non défaut (1), défaut AMS (2))
        /// </summary>
        public double[,] COR_Ch
        {
            // Pass-through to the heating child's COR.
            get { return m_Generateur_Thermo_Chauffage.COR; }
            set { m_Generateur_Thermo_Chauffage.COR = value; }
        }

        /// <summary>
        /// String form of COR_Ch, written under the element name COR_Ch.
        /// </summary>
        [System.Xml.Serialization.XmlElement("COR_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            // Each read converts the current indicator matrix to text.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.COR_Ch); }
            // XML text is parsed back into the indicator matrix via COR_Ch.
            set { this.COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        #endregion COR

        #region Statut_Val_Pivot

        /// <summary>
        /// The attribute title and the summary below describe this status with different numbering.
        /// The property itself only forwards the RT_Valeur_Declaree_Defaut value.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        /// <summary>
        /// Statut de la valeur pivot
        /// 0: valeur déclarée
        /// 1: valeur par défaut
        /// </summary>
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            // Together with Val_Cop_Ch and Val_Pabs_Ch below, this sets which pivot values the
            // heating child holds. All three are plain pass-throughs with no cross-check here.
            get { return m_Generateur_Thermo_Chauffage.Statut_Val_Pivot; }
            set { m_Generateur_Thermo_Chauffage.Statut_Val_Pivot = value; }
        }

        #endregion Statut_Val_Pivot

        #region Val_COP/_Pabs

        /// <summary>
        /// Pivot COP stored on the heating child. The attribute declares Min = 0, which this setter
        /// does not enforce.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        /// <summary>
        /// Valeur COP ‐ valeur pivot utilisée en cas de défaut
        /// </summary>
        public double Val_Cop_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Val_Cop; }
            set { m_Generateur_Thermo_Chauffage.Val_Cop = value; }
        }

        /// <summary>
        /// Pivot absorbed power in kW for heating, stored on the heating child only.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        /// <summary>
        /// Valeur Pabs ‐ valeur pivot utilisée en cas de défaut 
        /// </summary>
        public double Val_Pabs_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Val_Pabs; }
            set { m_Generateur_Thermo_Chauffage.Val_Pabs = value; }
        }

        #endregion Val_COP/_Pabs

        #region Lim_T_S

        /// <summary>
        /// Heating limit settings: Lim_Theta_Ch records which kind of stop applies. The two limit
        /// temperatures below are stored whatever its value.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        /// <summary>
        /// 0 : arrêt pour des limites de température
        /// 1 : Arrêt pour une température maximale aval ou minimale amont
        /// </summary>
        public E_Lim_T Lim_Theta_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Lim_Theta; }
            set { m_Generateur_Thermo_Chauffage.Lim_Theta = value; }
        }

        /// <summary>
        /// Maximum downstream temperature for heating. The attribute declares Min = 0.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        /// <summary>
        /// Valeur pour Lim_T_S = 1
        /// </summary>
        public double Theta_Max_Av_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Theta_Max_Av; }
            set { m_Generateur_Thermo_Chauffage.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Unlike Theta_Max_Av_Ch, this attribute declares no Min, so negative upstream limits such
        /// as −15 °C are not excluded by it.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        /// <summary>
        /// Valeur pour Lim_T_S = 1
        /// </summary>
        public double Theta_Min_Am_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Theta_Min_Am; }
            set { m_Generateur_Thermo_Chauffage.Theta_Min_Am = value; }
        }

        #endregion Lim_T_S

        #endregion Générateur Thermo Chauffage

        #region Générateur Thermo Ecs
        #region Statut_Donnee

        /// <summary>
        /// ECS block: it mirrors the heating block, but every property targets
        /// m_Generateur_Thermo_Ecs. The blank line before the next attribute has no effect, and
        /// both attributes still apply to Statut_Donnee_Ecs.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]

        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// </summary>
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            // Written to the ECS child only; Statut_Donnee_Ch keeps its own value.
            get { return m_Generateur_Thermo_Ecs.Statut_Donnee; }
            set { m_Generateur_Thermo_Ecs.Statut_Donnee = value; }
        }

        #endregion Statut_Donnee

        #region Theta_Aval_Air_Eau_Ecs

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs
        /// </summary>
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            // The ECS temperature members use their own `_Ecs` enum types and map to child members
            // ending in `_Ecs`.
            get { return m_Generateur_Thermo_Ecs.Theta_Aval_Air_Eau_Ecs; }
            set { m_Generateur_Thermo_Ecs.Theta_Aval_Air_Eau_Ecs = value; }
        }

        #endregion Theta_Aval_Air_Eau_Ecs

        #region Theta_Amont_Air_Eau_Ecs

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        /// <summary>
        /// Valeurs des températures amont pour la machine air/eau en fonctionnement d'Ecs
        /// </summary>
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            // Upstream air/water temperatures for ECS, on the ECS child.
            get { return m_Generateur_Thermo_Ecs.Theta_Amont_Air_Eau_Ecs; }
            set { m_Generateur_Thermo_Ecs.Theta_Amont_Air_Eau_Ecs = value; }
        }

        #endregion Theta_Amont_Air_Eau_Ecs

        #region Theta_Aval_Eau_De_Nappe_Eau_Ecs

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement d'Ecs
        /// </summary>
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            // Groundwater/water pair for ECS. Unlike the heating side, the child member names
            // carry the `_Ecs` suffix.
            get { return m_Generateur_Thermo_Ecs.Theta_Aval_Eau_De_Nappe_Eau_Ecs; }
            set { m_Generateur_Thermo_Ecs.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value; }
        }

        #endregion Theta_Aval_Eau_De_Nappe_Eau_Ecs

        #region Theta_Amont_Eau_De_Nappe_Eau_Ecs

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe /eau en fonctionnement d'Ecs
        /// </summary>       
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            // Upstream groundwater temperatures for ECS, on the ECS child.
            get { return m_Generateur_Thermo_Ecs.Theta_Amont_Eau_De_Nappe_Eau_Ecs; }
            set { m_Generateur_Thermo_Ecs.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value; }
        }

        #endregion Theta_Amont_Eau_De_Nappe_Eau_Ecs

        #region Theta_Aval_Eau_Glycolee_Eau_Ecs

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs
        /// </summary>
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
        {
            // Glycol-water pair for ECS, mapped to child members ending in `_Ecs`.
            get { return m_Generateur_Thermo_Ecs.Theta_Aval_Eau_Glycolee_Eau_Ecs; }
            set { m_Generateur_Thermo_Ecs.Theta_Aval_Eau_Glycolee_Eau_Ecs = value; }
        }

        #endregion Theta_Aval_Eau_Glycolee_Eau_Ecs

        #region Theta_Amont_Eau_Glycolee_Eau_Ecs

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement Ecs
        /// </summary>
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            // Upstream glycol-water temperatures for ECS, on the ECS child.
            get { return m_Generateur_Thermo_Ecs.Theta_Amont_Eau_Glycolee_Eau_Ecs; }
            set { m_Generateur_Thermo_Ecs.Theta_Amont_Eau_Glycolee_Eau_Ecs = value; }
        }

        #endregion Theta_Amont_Eau_Glycolee_Eau_Ecs

        #region Theta_Aval_Sol_Eau_Ecs

        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolé/eau en fonctionnement Ecs
        /// </summary>
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            // The ECS child's Theta_Aval_Sol_Eau_Ecs, passed through unchanged.
            get { return m_Generateur_Thermo_Ecs.Theta_Aval_Sol_Eau_Ecs; }
            set { m_Generateur_Thermo_Ecs.Theta_Aval_Sol_Eau_Ecs = value; }
        }

        #endregion Theta_Aval_Sol_Eau_Ecs

        #region Theta_Amont_Sol_Eau_Ecs

        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement Ecs
        /// </summary>
        public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            // The ECS child's Theta_Amont_Sol_Eau_Ecs, passed through unchanged.
            get { return m_Generateur_Thermo_Ecs.Theta_Amont_Sol_Eau_Ecs; }
            set { m_Generateur_Thermo_Ecs.Theta_Amont_Sol_Eau_Ecs = value; }
        }

        #endregion Theta_Amont_Sol_Eau_Ecs

        #region Performance

        /// <summary>
        /// The ECS performance matrix is XmlIgnore'd like the heating one and serialized through
        /// Performance_DTO_Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        /// <summary>
        /// Matrice des performances pleine charge en ECS
        /// </summary>
        public double[,] Performance_Ecs
        {
            // Pass-through to the ECS child's Performance, kept separate from the heating child's
            // matrix.
            get { return m_Generateur_Thermo_Ecs.Performance; }
            set { m_Generateur_Thermo_Ecs.Performance = value; }
        }

        /// <summary>
        /// String form of Performance_Ecs, written under the element name Performance_Ecs.
        /// </summary>
        [System.Xml.Serialization.XmlElement("Performance_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ecs
        {
            // Each read builds a new Outils_Data and converts the ECS matrix.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Performance_Ecs); }
            // Parsed XML text is routed through Performance_Ecs onto the ECS child.
            set { this.Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        #endregion Performance

        #region Pabs

        /// <summary>
        /// The ECS absorbed-power matrix, declared in kW, uses the same XmlIgnore and DTO pattern.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        /// <summary>
        /// Matrice des puissances absorbées à pleine charge en ECS
        /// </summary>
        public double[,] Pabs_Ecs
        {
            // Pass-through to the ECS child's Pabs.
            get { return m_Generateur_Thermo_Ecs.Pabs; }
            set { m_Generateur_Thermo_Ecs.Pabs = value; }
        }

        /// <summary>
        /// String form of Pabs_Ecs, written under the element name Pabs_Ecs.
        /// </summary>
        [System.Xml.Serialization.XmlElement("Pabs_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO_Ecs
        {
            // Converts the ECS absorbed-power matrix to text on every read.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Ecs); }
            // XML text becomes the ECS child's Pabs through Pabs_Ecs.
            set { this.Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        #endregion Pabs

        #region COR
        /// <summary>
        /// ECS indicator matrix, with a 0–2 range that is declared in the attribute only.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        /// <summary>
        /// Matrice des indicateurs de certification (1) ou justification (2) la matrice de performance pleine charge en ecs (Non défaut (1), défaut AMS (2))
        /// </summary>
        public double[,] COR_Ecs
        {
            // Pass-through to the ECS child's COR.
            get { return m_Generateur_Thermo_Ecs.COR; }
            set { m_Generateur_Thermo_Ecs.COR = value; }
        }

        /// <summary>
        /// String form of COR_Ecs, written under the element name COR_Ecs.
        /// </summary>
        [System.Xml.Serialization.XmlElement("COR_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ecs
        {
            // Converts the ECS indicator matrix to text on every read.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.COR_Ecs); }
            // XML text is parsed back onto the ECS child via COR_Ecs.
            set { this.COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        #endregion COR

        #region Statut_Val_Pivot

        /// <summary>
        /// This title uses the same numbering as the heating version, and the value is stored on
        /// the ECS child only.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        /// <summary>
        /// Statut de la valeur pivot
        /// 0: valeur déclarée
        /// 1: valeur par défaut
        /// </summary>
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            // Pass-through to the ECS child's Statut_Val_Pivot, independent of
            // Statut_Val_Pivot_Ch.
            get { return m_Generateur_Thermo_Ecs.Statut_Val_Pivot; }
            set { m_Generateur_Thermo_Ecs.Statut_Val_Pivot = value; }
        }

        #endregion Statut_Val_Pivot

        #region Val_COP/_Pabs

        /// <summary>
        /// Pivot COP for ECS, stored on the ECS child and independent of Val_Cop_Ch.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        /// <summary>
        /// Valeur COP ‐ valeur pivot utilisée en cas de défaut
        /// </summary>
        public double Val_Cop_Ecs
        {
            get { return m_Generateur_Thermo_Ecs.Val_Cop; }
            set { m_Generateur_Thermo_Ecs.Val_Cop = value; }
        }

        /// <summary>
        /// Pivot absorbed power in kW for ECS, stored on the ECS child.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        /// <summary>
        /// Valeur Pabs ‐ valeur pivot utilisée en cas de défaut 
        /// </summary>
        public double Val_Pabs_Ecs
        {
            get { return m_Generateur_Thermo_Ecs.Val_Pabs; }
            set { m_Generateur_Thermo_Ecs.Val_Pabs = value; }
        }

        #endregion Val_COP/_Pabs

        #region Lim_T_S

        /// <summary>
        /// ECS limit settings repeat the heating ones but are stored separately, so heating and ECS
        /// can stop at different temperatures.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        /// <summary>
        /// 0 : arrêt pour des limites de température
        /// 1 : Arrêt pour une température maximale aval ou minimale amont
        /// </summary>
        public E_Lim_T Lim_Theta_Ecs
        {
            get { return m_Generateur_Thermo_Ecs.Lim_Theta; }
            set { m_Generateur_Thermo_Ecs.Lim_Theta = value; }
        }

        /// <summary>
        /// Maximum downstream temperature for ECS, declared with Min = 0.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        /// <summary>
        /// Valeur pour Lim_T_S = 1
        /// </summary>
        public double Theta_Max_Av_Ecs
        {
            get { return m_Generateur_Thermo_Ecs.Theta_Max_Av; }
            set { m_Generateur_Thermo_Ecs.Theta_Max_Av = value; }
        }

        /// <summary>
        /// As on the heating side, the attribute declares no lower bound for the ECS upstream
        /// limit.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        /// <summary>
        /// Valeur pour Lim_T_S = 1
        /// </summary>
        public double Theta_Min_Am_Ecs
        {
            get { return m_Generateur_Thermo_Ecs.Theta_Min_Am; }
            set { m_Generateur_Thermo_Ecs.Theta_Min_Am = value; }
        }

        #endregion Lim_T_S
        #endregion Générateur Thermo Ecs
        #region Variables_Param_Fct

        #region Statut_Fonct_Part

        /// <summary>
        /// Shared block: despite the `_Ch` suffix, each setter from here to Taux_Ch writes the same
        /// value to both children, and each getter reads the heating child. Partial-load settings
        /// therefore stay shared while they are set through this class. Only Typo_Emetteur_Ch at
        /// the end is heating-only.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        /// <summary>
        /// Statut des valeurs du fonctionnement à charge réelle 
        /// </summary>
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            // The heating child's value is the one reported. The ECS copy matches it as long as it
            // is changed only through this setter.
            get { return m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut; }
            set
            {
                m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut = value;
                m_Generateur_Thermo_Ecs.Valeur_Declaree_Defaut = value;
            }
        }

        #endregion Statut_Fonct_Part

        #region Fonctionnement_Compresseur

        /// <summary>
        /// The compressor mode is a single choice for the whole machine, so it is applied to both
        /// children.
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        /// <summary>
        /// 0: Marche continue
        /// 1: Marche courte
        /// </summary>
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            // Reports the heating child's mode; the setter below writes the same mode to both
            // children.
            get { return m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur; }
            set
            {
                m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur = value;
                m_Generateur_Thermo_Ecs.Fonctionnement_Compresseur = value;
            }
        }

        #endregion Fonctionnement_Compresseur

        #region Statut_Fonctionnement_Continu

        /// <summary>
        /// The continuous-operation status is shared by both services.
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        /// <summary>
        /// Statut des données utilisées pour paramétrer le fonctionnement continu
        /// </summary>
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            // Read from the heating child only.
            get { return m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu; }
            set {
                // The heating child is written first and the ECS child second, with the same
                // value, so both end equal.
                m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu = value;
                m_Generateur_Thermo_Ecs.Statut_Fonctionnement_Continu = value;
            }
        }

        #endregion Statut_Fonctionnement_Continu

        #region LRcontmin

        /// <summary>
        /// The minimum continuous load ratio is shared; the attribute declares a range of 0–1.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        public double LRcontmin_Ch
        {
            // Setting LRcontmin_Ch to 0.3 leaves both children at 0.3, and the getter returns the
            // heating child's 0.3. The 0–1 range lives in the attribute only, and the setter does
            // not check it.
            get { return m_Generateur_Thermo_Chauffage.LRcontmin; }
            set
            {
                m_Generateur_Thermo_Chauffage.LRcontmin = value;
                m_Generateur_Thermo_Ecs.LRcontmin = value;
            }
        }

        #endregion LRcontmin

        #region CCP_LRcontmin

        /// <summary>
        /// The correction factor at LRcontmin is declared with a range of 0–2 and is shared by both
        /// services.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        /// <summary>
        /// Correction de performance en fonction de la charge à LRcontmin
        /// </summary>
        public double CCP_LRcontmin_Ch
        {
            // Read from the heating child, while the setter keeps both children equal; for
            // example, 1.1 written here becomes 1.1 on both children.
            get { return m_Generateur_Thermo_Chauffage.CCP_LRcontmin; }
            set
            {
                m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value;
                m_Generateur_Thermo_Ecs.CCP_LRcontmin = value;
            }
        }

        #endregion CCP_LRcontmin

        #region Statut_Taux

        /// <summary>
        /// Status of the auxiliaries share, written to both children like Taux_Ch below.
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0")]
        /// <summary>
        /// Statut du taux de la puissance électrique des auxiliaires dans la puissance électrique totale 
        /// </summary>
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            // Read from the heating child only.
            get { return m_Generateur_Thermo_Chauffage.Statut_Taux; }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Taux = value;
                m_Generateur_Thermo_Ecs.Statut_Taux = value;
            }
        }

        #endregion Statut_Taux

        #region Taux
        /// <summary>
        /// Taux is a fraction; for example, 0.05 means the auxiliaries take 5 % of the total
        /// electric power. The same fraction is written to both children, within a declared 0–1
        /// range.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max = "1")]
        /// <summary>
        /// Taux de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage
        /// </summary>
        public double Taux_Ch
        {
            // Reports the heating child's fraction; both children hold it after a set through this
            // property.
            get { return m_Generateur_Thermo_Chauffage.Taux; }
            set
            {
                m_Generateur_Thermo_Chauffage.Taux = value;
                m_Generateur_Thermo_Ecs.Taux = value;
            }
        }

        #endregion Taux

        #region Pb_Emetteur

        /// <summary>
        /// The emitter typology concerns heating only, so the ECS child is not written.
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        /// <summary>
        /// Typologies de système d'émission pour le chauffage 
        /// </summary>
        public E_Emetteur Typo_Emetteur_Ch
        {
            // Pass-through to the heating child's Typo_Emetteur.
            get { return m_Generateur_Thermo_Chauffage.Typo_Emetteur; }
            set { m_Generateur_Thermo_Chauffage.Typo_Emetteur = value; }
        }

        #endregion Pb_Emetteur

        #endregion Variables_Param_Fct

        #region Id_Fl_Amont
        /// <summary>
        /// The upstream flow index is computed from Sys_Thermo_ds on every read and never stored.
        /// It is kept out of XML, and since it has no setter it cannot be assigned.
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            // The value always follows the current Sys_Thermo_ds, so changing the selector changes
            // this result at once.
            get
            {
                // Switches on the Sys_Thermo_ds getter, which returns m_Sys_Thermo.
                switch (this.Sys_Thermo_ds)
                {
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Ballon_sur_air_extrait_de_logements_thermodynamique_à_compression_électrique: return RT_Id_Fl_Amont.Extracteur_Air; //Détermination de l'indice de flux amont 
                    // The groundwater ballon is the only case mapped to Nappe_Eau.
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Ballon_sur_eau_de_nappe_thermodynamique_à_compression_électrique: return RT_Id_Fl_Amont.Nappe_Eau; 
                    // Both the ambient-air and the exterior-air ballons map to Air, so Id_Fl_Amont
                    // alone cannot tell them apart; Sys_Thermo_ds still can.
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Ballon_sur_air_ambiant_à_compression_électrique: return RT_Id_Fl_Amont.Air; 
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Ballon_sur_air_extérieur_à_compression_électrique: return RT_Id_Fl_Amont.Air;
                    // The multi-service heat pump is classed as Extracteur_Air, like the
                    // extract-air ballon, which matches the shared ECS type these two cases get in
                    // the Sys_Thermo_ds setter.
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_à_compression_multi_service_air_extérieur_air_extrait_double_service_et_eau_glycolée: return RT_Id_Fl_Amont.Extracteur_Air;
                    // Any value not listed returns the RT_Id_Fl_Amont member with underlying value
                    // 0, rather than throwing as the Sys_Thermo_ds setter does.
                    default: return 0;
                }
            }
        }
        #endregion Id_Fl_Amont
    }
}
