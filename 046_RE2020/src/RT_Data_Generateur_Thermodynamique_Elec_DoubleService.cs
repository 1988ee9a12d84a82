/*
 * Presents a double-service electric heat pump as one data object, while storing nearly all of its
 * settings in two inner non-reversible generators: one for heating (Chauffage) and one for
 * domestic hot water (ECS). The constructor creates both generators and tags each with its mode.
 * After that, getters read from one generator. Setters write either to one side only or, for
 * shared settings such as Rdim, the upstream source id and the part-load parameters, to both
 * sides. Setting Sys_Thermo_ds translates the combined system type into a heating type and an ECS
 * type, and Id_Fl_Amont derives the upstream fluid from that same stored value. Matrix properties
 * are kept out of XML and travel instead as strings converted by Outils_Data.
 */
using System;
using RE2020.GARTARADecoration;

using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Apart from m_Sys_Thermo, the values exposed by this class are held by the two inner
    /// generators rather than by fields of its own, so reading a property always means reading one
    /// of them.
    /// </summary>
    [System.Runtime.Serialization.DataContract()]
    [System.Runtime.Serialization.KnownType(typeof(RT_Data_Generateur_Thermodynamique_Elec_DoubleService))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Elec_DoubleService")]
    public class RT_Data_Generateur_Thermodynamique_Elec_DoubleService : RT_Data_Generateur_Thermodynamique
    {
        //....................
        // Membres privés
        //....................
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Chauffage;
        /// <summary>
        /// Counterpart of the heating generator for domestic hot water. Both are created in the
        /// constructor and are never reassigned except by the finalizer, so the property accessors
        /// can dereference them without null checks during normal use.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Ecs;
        /// <summary>
        /// Holds the combined system type exactly as last assigned through Sys_Thermo_ds. Until
        /// that setter runs, the inner generators keep whatever system types their own constructors
        /// gave them.
        /// </summary>
        private E_Systeme_Thermodynamique_Electrique_DoubleService m_Sys_Thermo;

        //....................
        // Constructeur
        //....................
        public RT_Data_Generateur_Thermodynamique_Elec_DoubleService()
        {
            //--------
            // Chauffage
            //--------
            m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            // Copies this object's name as it stands when this constructor runs, after the base
            // constructor. Nothing in this class copies the name again later, so a later rename of
            // this object does not reach the inner generators.
            m_Generateur_Thermo_Chauffage.Name = this.Name;
            // Marks this inner generator as the heating side. The ECS generator below gets the ECS
            // mode, and that mode tag is the only difference between the two at construction.
            m_Generateur_Thermo_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.Chauffage;


            //--------
            // ECS
            //--------
            m_Generateur_Thermo_Ecs = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            m_Generateur_Thermo_Ecs.Name = this.Name;
            m_Generateur_Thermo_Ecs.Id_FouGen_Mod = E_Id_FouGen_Mode7.ECS;
        }

        ~RT_Data_Generateur_Thermodynamique_Elec_DoubleService()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_Ecs = null;
        }

        //....................
        // Accesseurs
        //....................
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Chauffage => m_Generateur_Thermo_Chauffage;

        /// <summary>
        /// Being internal, these accessors let other code in the assembly reach the inner
        /// generators directly. Writes made that way bypass the paired writes in this class's
        /// setters, so the two sides can then diverge.
        /// </summary>
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Ecs => m_Generateur_Thermo_Ecs;

        /// <summary>
        /// The setter writes the same count to both generators, but the getter reads only the
        /// heating one. For example, setting 3 gives both sides 3 and reads back 3. If the ECS side
        /// is later changed through Generateur_Thermo_Ecs, this getter will not show it.
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        { 
            set
            {
                m_Generateur_Thermo_Chauffage.Rdim = value; 
                m_Generateur_Thermo_Ecs.Rdim = value;
            }
            // Only the heating side is read, on the assumption that the setter has kept both sides
            // equal.
            get => m_Generateur_Thermo_Chauffage.Rdim; 
        }

        /// <summary>
        /// Heating priority goes only to the heating generator. The ECS priority below goes only to
        /// the ECS generator, so each side keeps its own index.
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Idpriorite_Ch = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Idpriorite_Ch; }
        }

        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            set
            {
                m_Generateur_Thermo_Ecs.Idpriorite_Ecs = value;
            }
            get { return m_Generateur_Thermo_Ecs.Idpriorite_Ecs; }
        }

        /// <summary>
        /// The upstream source id is shared: both generators receive the same id, and the getter
        /// reports the heating side's copy.
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Id_Source_Amont = value;
                m_Generateur_Thermo_Ecs.Id_Source_Amont = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Id_Source_Amont; }
        }

        /// <summary>
        /// Unlike the members above, this property has no DataMember attribute, so a DataContract
        /// serializer skips it. XmlSerializer still writes it, because it is a public read-write
        /// property.
        /// </summary>
        [RentaRo_Property(Title ="Liste des systèmes themodynamiques en fonctionnement double service", Value ="1")]
        public E_Systeme_Thermodynamique_Electrique_DoubleService Sys_Thermo_ds
        {
            get { return m_Sys_Thermo; }
            set 
            {
                // The value is stored before it is checked. If it matches none of the branches,
                // the field keeps the rejected value, and Id_Fl_Amont will report Sans_objet for
                // it. The inner generators keep the system types they had before.
                m_Sys_Thermo = value;

                // Each recognised double-service type sets a heating type on the heating generator
                // and an ECS type on the ECS generator. Both assignments happen together, so the
                // two sides always change as a pair.
                if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_air_exterieur_eau)
                {
                    // For an outdoor-air/water machine, heating takes the generic air/water type,
                    // while ECS takes the outdoor-air/water ECS type.
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_eau;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_air_exterieur_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_eau_de_nappe_eau)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_eau;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_eau_de_nappe_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_eau_glycolee_eau)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_glycolee_eau;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_eau_glycolee_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_sol_eau)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_sol_eau;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_sol_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_air_ext_air_avec_prod_ecs)
                {
                    // This is the only branch where the two sides use different kinds of machine.
                    // Heating uses an outdoor-air/recycled-air machine, while ECS still uses
                    // outdoor-air/water.
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_exterieur_air_recycle;
                    m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_air_exterieur_eau;
                }
                else
                {
                    // The exception carries this object and the property name, so a caller can
                    // point to the offending input. It is raised only after m_Sys_Thermo has
                    // already taken the value.
                    throw new InputDataException("Le type de pompe à chaleur double service" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo_ds");
                }
            }

        }

        //*****************
        // AUTRES VARIABLES
        //*****************

        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            // From Statut_Donnee_Ch down to Theta_Min_Am_Ch, every property reads and writes only
            // the heating generator. The same-named _Ecs properties further down touch only the
            // ECS generator.
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Donnee = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Statut_Donnee; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch; }
        }

        /// <summary>
        /// The property name says Extrait, but the value is stored in the heating generator's
        /// Theta_Aval_Air_Exterieur_Air_Recycle member, and the amont property below does the same.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Extrait_Air_Recycle_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Extrait_Air_Recycle_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau; }
        }


        /// <summary>
        /// The ground-source temperatures keep a _Ch suffix on the inner generator too, separate
        /// from the _Ecs pair set on the ECS generator.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Value="1")]
        public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Sol_Eau_Ch = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Sol_Eau_Ch; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval", Value ="1")]
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        {
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Sol_Eau_Ch = value;
            }
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Sol_Eau_Ch; }
        }

        /// <summary>
        /// XmlSerializer cannot handle multidimensional arrays, so the matrix is excluded from XML.
        /// Performance_DTO_Ch carries it as a string under the element name Performance_Ch.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Performance; }
            set { m_Generateur_Thermo_Chauffage.Performance = value; }
        }

        /// <summary>
        /// This string property exists only for XML. It is hidden from property grids and
        /// IntelliSense. Its setter parses the text and assigns through Performance_Ch, so the
        /// result lands in the heating generator.
        /// </summary>
        [XmlElement("Performance_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            // A new Outils_Data is created on each access. Saving and reloading gives the same
            // matrix back only if the two conversion methods are inverses of each other.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ch); }
            set { Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Pabs; }
            set { m_Generateur_Thermo_Chauffage.Pabs = value; }
        }

        /// <summary>
        /// Same string round trip as the performance matrix, applied to the heating absorbed-power
        /// matrix under the element name Pabs_Ch.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
            set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Cells hold indicator codes stored as doubles. The declared bounds are 0 to 2, with 1
        /// meaning certified and 2 meaning justified, according to the title.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.COR; }
            set { m_Generateur_Thermo_Chauffage.COR = value; }
        }

        /// <summary>
        /// Round-trips the heating indicator matrix through XML under the element name COR_Ch.
        /// </summary>
        [XmlElement("COR_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ch); }
            set { COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// This status, together with Val_Cop_Ch and Val_Pabs_Ch below, is stored as-is on the
        /// heating generator. Nothing here checks whether the declared values agree with the
        /// matrices.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Val_Pivot; }
            set { m_Generateur_Thermo_Chauffage.Statut_Val_Pivot = value; }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch
        { 
            set { m_Generateur_Thermo_Chauffage.Val_Cop = value; } 
            get { return m_Generateur_Thermo_Chauffage.Val_Cop; } 
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        { 
            set { m_Generateur_Thermo_Chauffage.Val_Pabs = value; } 
            get { return m_Generateur_Thermo_Chauffage.Val_Pabs; } 
        }

        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch
        { 
            set { m_Generateur_Thermo_Chauffage.Lim_Theta = value; } 
            get { return m_Generateur_Thermo_Chauffage.Lim_Theta; } 
        }

        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch { 
            get { return m_Generateur_Thermo_Chauffage.Theta_Max_Av; } 
            set { m_Generateur_Thermo_Chauffage.Theta_Max_Av = value; } 
        }
       
        /// <summary>
        /// Unlike Theta_Max_Av_Ch, this declares no Min bound, so the editor metadata allows a
        /// negative upstream minimum temperature.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit="°C", Value = "0")]
        public double Theta_Min_Am_Ch { 
            set { m_Generateur_Thermo_Chauffage.Theta_Min_Am = value; } 
            get { return m_Generateur_Thermo_Chauffage.Theta_Min_Am; } 
        }

        //***********************
        // Variables propres au Ecs
        //***********************

        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            // From here to Theta_Min_Am_Ecs, every property mirrors a heating property above, but
            // reads and writes only the ECS generator.
            set { m_Generateur_Thermo_Ecs.Statut_Donnee = value; }
            get { return m_Generateur_Thermo_Ecs.Statut_Donnee; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Theta_Aval_Air_Eau_Ecs = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Aval_Air_Eau_Ecs; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Theta_Amont_Air_Eau_Ecs = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Amont_Air_Eau_Ecs; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Aval_Eau_De_Nappe_Eau_Ecs; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Amont_Eau_De_Nappe_Eau_Ecs; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Theta_Aval_Eau_Glycolee_Eau_Ecs = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Aval_Eau_Glycolee_Eau_Ecs; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Theta_Amont_Eau_Glycolee_Eau_Ecs = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Amont_Eau_Glycolee_Eau_Ecs; }
        }

        /// <summary>
        /// The ground-source ECS temperatures are written to the ECS generator's own _Ecs members.
        /// They are independent of the heating ground-source values.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Value ="1")]
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Theta_Aval_Sol_Eau_Ecs = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Aval_Sol_Eau_Ecs; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Theta_Amont_Sol_Eau_Ecs = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Amont_Sol_Eau_Ecs; }
        }

        /// <summary>
        /// Excluded from XML for the same reason as the heating matrices. Performance_DTO_Ecs
        /// carries it as text under the element name Performance_Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs
        {
            get { return m_Generateur_Thermo_Ecs.Performance; }
            set { m_Generateur_Thermo_Ecs.Performance = value; }
        }

        /// <summary>
        /// Parses the XML text and assigns it through Performance_Ecs, so the result lands on the
        /// ECS generator.
        /// </summary>
        [XmlElement("Performance_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ecs
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs); }
            set { Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
       
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs
        {
            get { return m_Generateur_Thermo_Ecs.Pabs; }
            set { m_Generateur_Thermo_Ecs.Pabs = value; }
        }

        /// <summary>
        /// String form of the ECS absorbed-power matrix, written and read under the element name
        /// Pabs_Ecs.
        /// </summary>
        [XmlElement("Pabs_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO_Ecs
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs); }
            set { Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// ECS indicator matrix. Like the heating one, it declares codes 0 to 2 and is kept out of
        /// XML in its array form.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs
        {
            get { return m_Generateur_Thermo_Ecs.COR; }
            set { m_Generateur_Thermo_Ecs.COR = value; }
        }

        /// <summary>
        /// Round-trips the ECS indicator matrix through XML under the element name COR_Ecs.
        /// </summary>
        [XmlElement("COR_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ecs
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ecs); }
            set { COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get { return m_Generateur_Thermo_Ecs.Statut_Val_Pivot; }
            set { m_Generateur_Thermo_Ecs.Statut_Val_Pivot = value; }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ecs { 
            set { m_Generateur_Thermo_Ecs.Val_Cop = value; } 
            get { return m_Generateur_Thermo_Ecs.Val_Cop; } 
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit ="kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Val_Pabs = value; }
            get { return m_Generateur_Thermo_Ecs.Val_Pabs; }
        }

        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Lim_Theta = value; }
            get { return m_Generateur_Thermo_Ecs.Lim_Theta; }
        }

        /// <summary>
        /// The ECS operating limits are set independently of the heating limits, so each side can
        /// stop at different source temperatures.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit="°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs
        { 
            set { m_Generateur_Thermo_Ecs.Theta_Max_Av = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Max_Av; }
        }
       
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit="°C", Value = "0")]
        public double Theta_Min_Am_Ecs
        {
            set { m_Generateur_Thermo_Ecs.Theta_Min_Am = value; }
            get { return m_Generateur_Thermo_Ecs.Theta_Min_Am; }
        }

        //*********************
        // fonctionnement à charge réelle
        //*********************
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            // Although the part-load properties from here to Taux_Ch carry a _Ch suffix, each of
            // their setters writes the value to both generators, while the getter reads only the
            // heating side. For example, setting LRcontmin_Ch to 0.3 gives both sides 0.3.
            get { return m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut; }
            set {
                m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut = value;
                m_Generateur_Thermo_Ecs.Valeur_Declaree_Defaut = value;
               
            }
        }

        /// <summary>
        /// The compressor operating mode is shared by both services, because the setter copies it
        /// to the ECS generator as well.
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value= "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur; }
            set
            {
                m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur = value;
                m_Generateur_Thermo_Ecs.Fonctionnement_Compresseur = value;

            }
        }

        [RentaRo_Property(Title ="Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu; }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu = value;
                m_Generateur_Thermo_Ecs.Statut_Fonctionnement_Continu= value;

            }
        }

        /// <summary>
        /// The declared range is 0 to 1, a load ratio. Both generators receive the same minimum
        /// continuous load rate.
        /// </summary>
        [RentaRo_Property(Title ="Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.LRcontmin; }
            set
            {
                m_Generateur_Thermo_Chauffage.LRcontmin = value;
                m_Generateur_Thermo_Ecs.LRcontmin = value;

            }
        }

        /// <summary>
        /// The declared range is 0 to 2. The same correction at LRcontmin is applied to both
        /// generators.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.CCP_LRcontmin; }
            set
            {
                m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value;
                m_Generateur_Thermo_Ecs.CCP_LRcontmin = value;
            }
        }

        /// <summary>
        /// The declared default here is 0, whereas the other part-load statuses declare 1. The
        /// value is still written to both sides.
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Taux; }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Taux= value;
                m_Generateur_Thermo_Ecs.Statut_Taux= value;
            }
        }

        /// <summary>
        /// The declared range is 0 to 1, a share of total electric power. Although the title
        /// mentions heating, the ECS generator receives the same share.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Taux; }
            set
            {
                m_Generateur_Thermo_Chauffage.Taux = value;
                m_Generateur_Thermo_Ecs.Taux= value;
            }
        }


        /// <summary>
        /// Unlike the part-load settings above, the emitter type goes only to the heating
        /// generator, and the ECS generator's emitter type is not set by this class.
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value="1")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Typo_Emetteur; }
            set { m_Generateur_Thermo_Chauffage.Typo_Emetteur = value; }
        }

        /// Id_Fl_Amont vaut "eau", "air" ou "sol" pour les pompes à chaleur double service.
        /// Il est déterminé à partir de "Sys_Thermo_ds"
        [XmlIgnore()]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Computed from the stored Sys_Thermo_ds on every read, with no setter, and ignored by
            // XML, so it is never stored or serialized. Both air types map to Air, both
            // water-source types map to Eau, and ground maps to Sol.
            get
            {
                switch (Sys_Thermo_ds)
                {
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_air_exterieur_eau:
                        return RT_Id_Fl_Amont.Air;
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_eau_de_nappe_eau:
                        return RT_Id_Fl_Amont.Eau;
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_eau_glycolee_eau:
                        return RT_Id_Fl_Amont.Eau;
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_sol_eau:
                        return RT_Id_Fl_Amont.Sol;
                    case E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_air_ext_air_avec_prod_ecs:
                        return RT_Id_Fl_Amont.Air;
                    // Reached for any stored value outside the five recognised types, including
                    // one stored just before the Sys_Thermo_ds setter threw.
                    default:
                        return RT_Id_Fl_Amont.Sans_objet;
                }            
            }
        }
    }
}
