/*
 * Lets a double-service electric thermodynamic generator act as a storage tank base source. The
 * constructor puts a fresh generator into the inherited m_generateur field. This class declares no
 * fields of its own: every property reads or writes straight through that generator, with separate
 * Ch and Ecs property sets. XmlSerializer cannot handle two-dimensional arrays, so each double[,]
 * matrix is hidden from XML and paired with a string property that keeps the matrix's element name
 * and converts through Outils_Data. Attributes add UI metadata (titles, defaults, bounds),
 * DataContract serialization, COM exposure and MEF export; the setters apply none of those bounds.
 */
using System;
using System.Xml.Serialization;
using RE2020.Extensions;
using System.ComponentModel.Composition;
using System.ComponentModel;
using RE2020.Extensions.Enums;
using RE2020.API;
using RE2020.Extensions.Genie_Clim;
using RentaRo;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Gen
{
	/// <summary>
	/// Composant subordonné "Source_Ballon_Base_Thermodynamique_Elec.DoubleService" 
	/// </summary> 

    [DataContract]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService")]    
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Elec_DoubleService")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
	public class RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService : RT_Data_Source_Ballon_Base_Thermodynamique
	{
        /// <summary>
        /// This parameterless constructor is needed both by XmlSerializer and by MEF to create the
        /// exported part. It installs the double-service generator that every accessor below relies
        /// on. Generateur_Thermo_DS casts m_generateur with as, so if that field held another type,
        /// the cast would give null and each forwarding accessor would throw
        /// NullReferenceException.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService()
        {
            m_generateur = new RT_Data_Generateur_Thermodynamique_Elec_DoubleService();
        }

        /// <summary>
        /// Name is read from the outer generator only, but written to three objects so that their
        /// names stay in step.
        /// </summary>
        public override string Name
        {
            get
            {
                return m_generateur.Name;
            }
            // Writes the same value to the outer generator and to its Generateur_Thermo_Chauffage
            // and Generateur_Thermo_Ecs sub-generators. Setting "PAC 1" leaves all three named
            // "PAC 1", and the getter then returns the outer generator's name. Both sub-generator
            // writes expect those two sub-objects to be present on the generator.
            set
            {
                m_generateur.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Elec_DoubleService).Generateur_Thermo_Chauffage.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Elec_DoubleService).Generateur_Thermo_Ecs.Name = value;
            }
        }

        /// <summary>
        /// Typed view of the inherited m_generateur field, used by every forwarding property below.
        /// The cast is redone on each access rather than cached, so it always reflects whatever
        /// m_generateur currently holds.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_DoubleService Generateur_Thermo_DS
        {
            get
            {
                return m_generateur as RT_Data_Generateur_Thermodynamique_Elec_DoubleService;
            }
        }

        /// <summary>
        /// Number of identical generators, forwarded to the generator. The Min of 1 and default of
        /// 1 are attribute metadata only; this setter passes 0 or a negative count through
        /// unchanged. DataMember puts it in DataContract serialization, which on a DataContract
        /// class covers only members marked this way.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        [DataMember]
        public override int Rdim
        {
            get
            {
                return Generateur_Thermo_DS.Rdim;
            }
            set
            {
                Generateur_Thermo_DS.Rdim = value;
            }
        }

        /// <summary>
        /// Ch priority index forwarded to the generator. Idpriorite_Ecs below is a separate value,
        /// so the two services can be given different ranks; both have a metadata Min of 1 that the
        /// setters do not check.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        [DataMember]
        public int Idpriorite_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Idpriorite_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Idpriorite_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        [DataMember]
        public int Idpriorite_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Idpriorite_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Idpriorite_Ecs = value;
            }
        }

        /// <summary>
        /// Identifier of the upstream source, forwarded to the generator. RentaRo_Link ties the
        /// property to the projet/generation/source_amont path, but the setter stores any int as
        /// given and does not check that such a source exists.
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            get
            {
                return Generateur_Thermo_DS.Id_Source_Amont;
            }
            set
            {
                Generateur_Thermo_DS.Id_Source_Amont = value;
            }
        }
        /// <summary>
        /// Enum choice of the double-service system. This property and all later ones carry no
        /// DataMember, so DataContract serialization leaves them out. XmlSerializer still writes
        /// the non-matrix ones, because they are public read/write properties without XmlIgnore.
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement double service", Value = "1")]
        public E_Systeme_Thermodynamique_Electrique_DoubleService Sys_Thermo_ds
        {
            get
            {
                return Generateur_Thermo_DS.Sys_Thermo_ds;
            }
            set
            {
                Generateur_Thermo_DS.Sys_Thermo_ds = value;
            }
        }

        #region"Ch"
        /// <summary>
        /// Heading of the Ch performance group. This status records whether certified or measured
        /// Ch performance values exist; the matrices and pivot values further down hold the
        /// matching figures.
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        [RentaRo_Group("Performances à pleine charge")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Statut_Donnee_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Statut_Donnee_Ch = value;
            }
        }


        /// <summary>
        /// Each Theta_Aval_* and Theta_Amont_* pair below selects, as an enum, the temperature
        /// values for the machine kind named in its title. Every one forwards unchanged to the
        /// generator, and each pair is stored in its own generator member.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air extérieur en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Extrait_Air_Recycle_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Aval_Air_Extrait_Air_Recycle_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Aval_Air_Extrait_Air_Recycle_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air avec production ECS en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Extrait_Air_Recycle_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Amont_Air_Extrait_Air_Recycle_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Amont_Air_Extrait_Air_Recycle_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Aval_Eau_De_Nappe_Eau_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Aval_Eau_De_Nappe_Eau_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Amont_Eau_De_Nappe_Eau_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Amont_Eau_De_Nappe_Eau_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Amont_Sol_Eau_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Amont_Sol_Eau_Ch = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Aval_Sol_Eau_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Aval_Sol_Eau_Ch = value;
            }
        }

        /// <summary>
        /// Ch performance matrix held by the generator. XmlIgnore keeps XmlSerializer away from it,
        /// because that serializer cannot handle multidimensional arrays such as double[,];
        /// Performance_DTO_Ch carries the data in XML instead. The setter replaces the generator's
        /// matrix with the array given.
        /// </summary>
        [XmlIgnore]//ne pas supprimer
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Performance_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Performance_Ch = value;
            }
        }

        /// <summary>
        /// String form of Performance_Ch for XML. XmlElement gives it the element name
        /// Performance_Ch, so the XML keeps the matrix's name rather than Performance_DTO_Ch.
        /// Browsable(false) and EditorBrowsable(Never) hide it from property grids and
        /// IntelliSense, so users work with the matrix rather than the text.
        /// </summary>
        [XmlElement("Performance_Ch")]//ne pas supprimer
        [Browsable(false)]//ne pas supprimer
        [EditorBrowsable(EditorBrowsableState.Never)]//ne pas supprimer
        public string Performance_DTO_Ch
        {
            // Builds the text from the generator's current matrix on each read, using a new
            // Outils_Data instance per call.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ch); }
            // On XML load the parsed array goes through the Performance_Ch setter and so lands in
            // the generator: text, then ConvertStringToDouble2DArray, then the generator's
            // Performance_Ch. A later get turns that same array back into text.
            set { Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Ch absorbed-power matrix at full load, in kW. It follows the same arrangement as
        /// Performance_Ch: hidden from XML here and written through Pabs_DTO_Ch.
        /// </summary>
        [XmlIgnore]//ne pas supprimer
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Pabs_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Pabs_Ch = value;
            }
        }

        /// <summary>
        /// Keeps the XML element name Pabs_Ch. The three attributes play the same roles as on
        /// Performance_DTO_Ch, and the conversion passes through the Pabs_Ch setter to the
        /// generator.
        /// </summary>
        [XmlElement("Pabs_Ch")]//ne pas supprimer
        [Browsable(false)]//ne pas supprimer
        [EditorBrowsable(EditorBrowsableState.Never)]//ne pas supprimer
        public string Pabs_DTO_Ch
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
            set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Per-cell indicator matrix for Ch; per its title, 1 marks a certified value and 2 a
        /// justified one. Min 0 and Max 2 are metadata, and the cells are doubles, so nothing here
        /// rejects an entry such as 1.5 or 3.
        /// </summary>
        [XmlIgnore]//ne pas supprimer
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        {
            get
            {
                return Generateur_Thermo_DS.COR_Ch;
            }
            set
            {
                Generateur_Thermo_DS.COR_Ch = value;
            }
        }

        /// <summary>
        /// XML carrier for COR_Ch under the element name COR_Ch, converted the same way as the
        /// other matrix strings.
        /// </summary>
        [XmlElement("COR_Ch")]//ne pas supprimer
        [Browsable(false)]//ne pas supprimer
        [EditorBrowsable(EditorBrowsableState.Never)]//ne pas supprimer
        public string COR_DTO_Ch
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ch); }
            set { COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Status of the Ch pivot value; per its title, 1 means declared and 2 means default. The
        /// pivot figures Val_Cop_Ch and Val_Pabs_Ch follow it.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Statut_Val_Pivot_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Statut_Val_Pivot_Ch = value;
            }
        }

        /// <summary>
        /// Single declared Ch performance value, which the title ties to machines with no certified
        /// or justified performance. It is forwarded as is; Min 0 is metadata only.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Val_Cop_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Val_Cop_Ch = value;
            }
        }

        /// <summary>
        /// Single declared Ch absorbed power in kW, the scalar counterpart of the Pabs_Ch matrix,
        /// stored in the generator without range checks.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Val_Pabs_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Val_Pabs_Ch = value;
            }
        }

        /// <summary>
        /// Heading of the Ch operating-limit group. This enum sets whether source temperature
        /// limits stop the machine, and the two thresholds after it hold those limits in °C.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Lim_Theta_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Lim_Theta_Ch = value;
            }
        }

        /// <summary>
        /// Upper downstream temperature for Ch, with a metadata Min of 0.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Max_Av_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Max_Av_Ch = value;
            }
        }

        /// <summary>
        /// Lower upstream temperature for Ch. Unlike Theta_Max_Av_Ch, its metadata sets no Min, so
        /// a value such as -15 lies within the declared bounds.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Min_Am_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Min_Am_Ch = value;
            }
        }



        #endregion

        #region"Ecs"

        /// <summary>
        /// Heading of the Ecs performance group. Each Ecs property forwards to the Ecs-suffixed
        /// member of the outer generator, not to the Generateur_Thermo_Ecs sub-generator that the
        /// Name setter also updates.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]

        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Statut_Donnee_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Statut_Donnee_Ecs = value;
            }
        }


        /// <summary>
        /// The Ecs enum pairs cover air/eau, eau de nappe/eau, eau glycolée/eau and sol/eau. Unlike
        /// the Ch set, there is no air extrait / air recyclé pair.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ecs = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ecs = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Aval_Eau_De_Nappe_Eau_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Amont_Eau_De_Nappe_Eau_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ecs = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ecs = value;
            }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Aval_Sol_Eau_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Aval_Sol_Eau_Ecs = value;
            }
        }
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Amont_Sol_Eau_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Amont_Sol_Eau_Ecs = value;
            }
        }

        /// <summary>
        /// Ecs performance matrix, stored apart from Performance_Ch. It uses the same XML
        /// arrangement, written through Performance_DTO_Ecs.
        /// </summary>
        [XmlIgnore]//ne pas supprimer
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Performance_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Performance_Ecs = value;
            }
        }

        /// <summary>
        /// Element name Performance_Ecs. Each get turns the generator's current Ecs matrix into
        /// text, and each set parses the text and stores a new matrix.
        /// </summary>
        [XmlElement("Performance_Ecs")]//ne pas supprimer
        [Browsable(false)]//ne pas supprimer
        [EditorBrowsable(EditorBrowsableState.Never)]//ne pas supprimer
        public string Performance_DTO_Ecs
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs); }
            set { Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Ecs absorbed-power matrix at full load, in kW, hidden from XML in favour of
        /// Pabs_DTO_Ecs.
        /// </summary>
        [XmlIgnore]//ne pas supprimer
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Pabs_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Pabs_Ecs = value;
            }
        }

        /// <summary>
        /// Keeps the XML element name Pabs_Ecs and stores parsed values through the Pabs_Ecs
        /// setter.
        /// </summary>
        [XmlElement("Pabs_Ecs")]//ne pas supprimer
        [Browsable(false)]//ne pas supprimer
        [EditorBrowsable(EditorBrowsableState.Never)]//ne pas supprimer
        public string Pabs_DTO_Ecs
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs); }
            set { Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Ecs indicator matrix with the same 1/2 meaning and 0 to 2 metadata bounds as COR_Ch;
        /// out-of-range cells are not rejected here.
        /// </summary>
        [XmlIgnore]//ne pas supprimer
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.COR_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.COR_Ecs = value;
            }
        }

        /// <summary>
        /// XML carrier for COR_Ecs under the element name COR_Ecs.
        /// </summary>
        [XmlElement("COR_Ecs")]//ne pas supprimer
        [Browsable(false)]//ne pas supprimer
        [EditorBrowsable(EditorBrowsableState.Never)]//ne pas supprimer
        public string COR_DTO_Ecs
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ecs); }
            set { COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Status of the Ecs pivot value (1 declared, 2 default per its title), independent of
        /// Statut_Val_Pivot_Ch.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Statut_Val_Pivot_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Statut_Val_Pivot_Ecs = value;
            }
        }

        /// <summary>
        /// Declared Ecs pivot performance, used in place of the Ecs matrix when there is no
        /// certified or justified data, per its title. It is forwarded unchecked.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Val_Cop_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Val_Cop_Ecs = value;
            }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Val_Pabs_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Val_Pabs_Ecs = value;
            }
        }

        /// <summary>
        /// Heading of the Ecs operating-limit group, mirroring Lim_Theta_Ch with its own stored
        /// value.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Lim_Theta_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Lim_Theta_Ecs = value;
            }
        }

        /// <summary>
        /// Upper downstream temperature for Ecs in °C, with a metadata Min of 0.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Max_Av_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Max_Av_Ecs = value;
            }
        }

        /// <summary>
        /// Lower upstream temperature for Ecs. As with Ch, no Min is declared, so values below zero
        /// stay inside the metadata bounds.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs
        {
            get
            {
                return Generateur_Thermo_DS.Theta_Min_Am_Ecs;
            }
            set
            {
                Generateur_Thermo_DS.Theta_Min_Am_Ecs = value;
            }
        }
        #endregion

        #region"Comportement à charge réelle"
               

        /// <summary>
        /// Part-load settings. Only Ch members appear in this region, and each forwards to the
        /// generator's matching Ch member.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        [RentaRo_Group("Fonctionnement à charge réelle")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Statut_Fonct_Part_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Statut_Fonct_Part_Ch = value;
            }
        }

        /// <summary>
        /// Compressor operating type for Ch, stored as an enum in the generator.
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Fonctionnement_Compresseur_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Fonctionnement_Compresseur_Ch = value;
            }
        }

        /// <summary>
        /// Status of the values that set continuous operation; it precedes LRcontmin_Ch and
        /// CCP_LRcontmin_Ch, which hold those values.
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Statut_Fonctionnement_Continu_Ch;

            }
            set
            {
                Generateur_Thermo_DS.Statut_Fonctionnement_Continu_Ch = value;
            }
        }

        /// <summary>
        /// Minimum load ratio in continuous operation, bounded 0 to 1 in metadata. A value such as
        /// 0.3 lies inside that range, while 1.2 would still be stored because the setter does not
        /// check.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            get
            {
                return Generateur_Thermo_DS.LRcontmin_Ch;
            }
            set
            {
                Generateur_Thermo_DS.LRcontmin_Ch = value;
            }
        }

        /// <summary>
        /// Performance correction at LRcontmin_Ch, with metadata bounds of 0 to 2, forwarded
        /// unchanged.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            get
            {
                return Generateur_Thermo_DS.CCP_LRcontmin_Ch;
            }
            set
            {
                Generateur_Thermo_DS.CCP_LRcontmin_Ch = value;
            }
        }

        /// <summary>
        /// Status of Taux_Ch. Its metadata default is "0", whereas the other status properties here
        /// declare "1".
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Statut_Taux_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Statut_Taux_Ch = value;
            }
        }

        /// <summary>
        /// Share of auxiliary electric power in total electric power for Ch, bounded 0 to 1 in
        /// metadata; 0.05 would mean 5 %.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Taux_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Taux_Ch = value;
            }
        }

        /// <summary>
        /// Emitter typology for Ch, the last forwarded setting. Like the rest of this region it has
        /// no Ecs counterpart in this class.
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get
            {
                return Generateur_Thermo_DS.Typo_Emetteur_Ch;
            }
            set
            {
                Generateur_Thermo_DS.Typo_Emetteur_Ch = value;
            }
        }
        #endregion
    }
}
