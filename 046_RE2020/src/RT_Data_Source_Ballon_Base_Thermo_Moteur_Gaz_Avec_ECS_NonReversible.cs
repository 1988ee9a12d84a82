/*
 * Presents the settings of a gas-engine thermodynamic generator with hot-water production as a
 * tank-based source object. It stores no values of its own: each property reads from and writes to
 * the generator instance built in the constructor, so that generator is the one store and holds
 * the same data this object shows. The attributes drive two serializers. DataMember marks what the
 * data-contract serializer writes, while XmlIgnore and string companion properties shape the XML
 * form, where each two-dimensional matrix travels as text converted by Outils_Data. The RentaRo
 * attributes attach titles, default values, ranges, units, groups and links to the properties as
 * metadata.
 */
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// When XmlSerializer writes this class as the root object, XmlRoot gives the element the name
    /// shown here instead of the class name.
    /// </summary>
    [DataContract, KnownType(typeof(RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible")]
    public class RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        /// <summary>
        /// XmlSerializer calls this public parameterless constructor before it assigns any
        /// property, so every forwarding setter finds a generator when it runs.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible()
        {
            // m_generateur is declared in the base class. Assigning the specific generator type
            // here is what lets the cast in M_Generateur succeed.
            m_generateur = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible();
        }

        /// <summary>
        /// The `as` cast yields null if m_generateur is null or holds a different generator type.
        /// After that, every forwarding getter and setter below throws NullReferenceException, so
        /// any code that replaces m_generateur must keep this type.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible M_Generateur => m_generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible;

        /// <summary>
        /// This value is computed by the generator and is read-only here. It has XmlIgnore and no
        /// DataMember, so neither serializer writes it.
        /// </summary>
        [XmlIgnore]
		public PointPivot  PositionValeurPivot => M_Generateur.PositionValeurPivot;

		#region Propriétés

        #region // Nombre de générateurs identiques

        /// <summary>
        /// This override sends the count of identical generators to the generator object. The
        /// attribute's Min of 1 is metadata only, because the setter passes any int through without
        /// a check.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        [DataMember]
        public override int Rdim
        {
            get => M_Generateur.Rdim;
            set => M_Generateur.Rdim = value;
        }
        #endregion

		#region Mode de fonctionnement
		/// <summary>
		/// The group attribute appears only on the first property of each region. The properties
		/// that follow in the region carry no group attribute of their own.
		/// </summary>
		[RE2020.GARTARADecoration.RentaRo_Group("Mode de fonctionnement")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Type des services autorisés pour un générateur themodynamique", Value = "1")]
        [DataMember]
        public E_Id_FouGen_Mode14 Id_FouGen_Mod
        {
            get => M_Generateur.Id_FouGen_Mod;
            set => M_Generateur.Id_FouGen_Mod = value;
        }

        /// <summary>
        /// The three priority indices for heating, cooling and hot water have the same default of 1
        /// and minimum of 1. Each one is stored separately on the generator.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        [DataMember]
        public int Idpriorite_Ch
        {
            get => M_Generateur.Idpriorite_Ch;
            set => M_Generateur.Idpriorite_Ch = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        [DataMember]
        public int Idpriorite_Fr
        {
            get => M_Generateur.Idpriorite_Fr;
            set => M_Generateur.Idpriorite_Fr = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        [DataMember]
        public int Idpriorite_Ecs
        {
            get => M_Generateur.Idpriorite_Ecs;
            set => M_Generateur.Idpriorite_Ecs = value;
        }

        /// <summary>
        /// These two enum properties choose the heating and cooling system lists separately, and
        /// each is forwarded as is.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        [DataMember]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage Sys_Thermo_MG_Ch
        {
            get => M_Generateur.Sys_Thermo_MG_Ch;
            set => M_Generateur.Sys_Thermo_MG_Ch = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        [DataMember]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement Sys_Thermo_MG_Fr
        {
            get => M_Generateur.Sys_Thermo_MG_Fr;
            set => M_Generateur.Sys_Thermo_MG_Fr = value;
        }
        /// <summary>
        /// This override of the base member carries a Link attribute that points at the
        /// upstream-source path instead of a Property attribute. Its value lives on the generator,
        /// so the source and the generator always agree on the upstream id.
        /// </summary>
        [DataMember]
        [RE2020.GARTARADecoration.RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            get => M_Generateur.Id_Source_Amont;
            set => M_Generateur.Id_Source_Amont = value;
        }
        /// <summary>
        /// The gas fuel type defaults to "0" in metadata. It is forwarded with no conversion.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        [DataMember]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get => M_Generateur.Combustible_Gaz;
            set => M_Generateur.Combustible_Gaz = value;
        }
		#endregion

		#region Production indirecte d'ECS

		/// <summary>
		/// The value always comes from the generator. The empty private setter gives the
		/// data-contract serializer the set accessor it needs for a DataMember property, but any
		/// value it reads back is thrown away. The default "55,0" uses a comma as the decimal
		/// separator and is metadata only.
		/// </summary>
		[XmlIgnore]
		[RE2020.GARTARADecoration.RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "55,0", Min = "0")]
		[DataMember]
		public double Taval_ecs_nom
		{
			get => M_Generateur.Taval_ecs_nom;
			private set { }
		}

		/// <summary>
		/// This is read-only like Taval_ecs_nom, and it is left out of XML for the same reason. Its
		/// attribute Value is a display default only, since the private setter here does not apply it.
		/// </summary>
		[XmlIgnore]
		[RE2020.GARTARADecoration.RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "75,0", Min = "0")]
		[DataMember]
		public double Tecs_max
		{
			get => M_Generateur.Tecs_max;
			private set { }
		}

		/// <summary>
		/// This group attribute sits on the pump power, not on the two read-only temperatures above
		/// it. The power is given in W, while the other powers in this class are in kW.
		/// </summary>
		[RE2020.GARTARADecoration.RentaRo_Group("Production indirecte d'ECS")]
		[RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS", Value = "50,0", Min = "0", Unit = "W")]
        [DataMember]
        public double Ppompe_ECS
        {
            get => M_Generateur.Ppompe_ECS;
            set => M_Generateur.Ppompe_ECS = value;
        }

		/// <summary>
		/// The status accepts 0 to 3 according to the metadata. It pairs with the pivot efficiency
		/// below, which the metadata limits to 0 to 1 and which the title ties to the case where no
		/// certified or justified performance exists.
		/// </summary>
		[RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS)", Value = "0", Min = "0", Max = "3")]
		[DataMember]
		public E_Statut_ECS_Indirecte Statut_Prod_ECS_ch
		{
			get => M_Generateur.Statut_Prod_ECS_ch;
			set => M_Generateur.Statut_Prod_ECS_ch = value;
		}

		[RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max ="1")]
		[DataMember]
		public double Eff_ECS_pivot_ch
		{
			get => M_Generateur.Eff_ECS_pivot_ch;
			set => M_Generateur.Eff_ECS_pivot_ch = value;
		}

		/// <summary>
		/// This cooling-mode status mirrors the heating-mode one above, with the same 0 to 3 range.
		/// It is stored as a separate value on the generator.
		/// </summary>
		[RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS)", Value = "0", Min = "0", Max = "3")]
		[DataMember]
		public E_Statut_ECS_Indirecte Statut_Prod_ECS_fr
		{
			get => M_Generateur.Statut_Prod_ECS_fr;
			set => M_Generateur.Statut_Prod_ECS_fr = value;
		}

		[RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
		[DataMember]
		public double Eff_ECS_pivot_fr
		{
			get => M_Generateur.Eff_ECS_pivot_fr;
			set => M_Generateur.Eff_ECS_pivot_fr = value;
		}

		#endregion

		#region Performances à pleine charge
        /// <summary>
        /// The generator category is not written by either serializer. Its internal setter limits
        /// changes to code in the same assembly.
        /// </summary>
        [XmlIgnore]
        public E_Generateur Cat_Gen
        {
            get => M_Generateur.Cat_Gen;
            internal set => M_Generateur.Cat_Gen = value;
        }

        /// <summary>
        /// The status records whether certified or measured performance values exist. It sits next
        /// to the matrices and pivot values below, which cover both cases.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Performances à pleine charge")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        [DataMember]
        public E_Existe_Valeur_Certifiee Statut_Donnee_PC
        {
            get => M_Generateur.Statut_Donnee_PC;
            set => M_Generateur.Statut_Donnee_PC = value;
        }

        /// <summary>
        /// The eight temperature-set enums cover heating and cooling, upstream and downstream, for
        /// the outdoor-air/water machine and the outdoor-air/recycled-air machine. Each one is
        /// forwarded on its own.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement chauffage", Value = "1")]
        [DataMember]
        public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch
        {
            get => M_Generateur.Theta_Amont_Air_Exterieur_Eau_Ch;
            set => M_Generateur.Theta_Amont_Air_Exterieur_Eau_Ch = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement chauffage", Value = "1")]
        [DataMember]
        public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch
        {
            get => M_Generateur.Theta_Aval_Air_Exterieur_Eau_Ch;
            set => M_Generateur.Theta_Aval_Air_Exterieur_Eau_Ch = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        [DataMember]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch
        {
            get => M_Generateur.Theta_Amont_Air_Exterieur_Air_Recycle_Ch;
            set => M_Generateur.Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        [DataMember]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch
        {
            get => M_Generateur.Theta_Aval_Air_Exterieur_Air_Recycle_Ch;
            set => M_Generateur.Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement refroidissement", Value = "1")]
        [DataMember]
        public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr
        {
            get => M_Generateur.Theta_Amont_Air_Exterieur_Eau_Fr;
            set => M_Generateur.Theta_Amont_Air_Exterieur_Eau_Fr = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement refroidissement", Value = "1")]
        [DataMember]
        public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr
        {
            get => M_Generateur.Theta_Aval_Air_Exterieur_Eau_Fr;
            set => M_Generateur.Theta_Aval_Air_Exterieur_Eau_Fr = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur/ air recyclé en fonctionnement refroidissement", Value = "1")]
        [DataMember]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get => M_Generateur.Theta_Amont_Air_Exterieur_Air_Recycle_Fr;
            set => M_Generateur.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur/ air recyclé en fonctionnement refroidissement", Value = "1")]
        [DataMember]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get => M_Generateur.Theta_Aval_Air_Exterieur_Air_Recycle_Fr;
            set => M_Generateur.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value;
        }

        /// <summary>
        /// XmlIgnore is needed because XmlSerializer cannot handle multidimensional arrays, so XML
        /// uses Performance_DTO instead. DataMember keeps the array itself for the data-contract
        /// serializer.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Matrice des performances (GUE ou EER)", Value = "0", Min = "0")]
        [XmlIgnore]
        [DataMember]
        public double[,] Performance
        {
            get => M_Generateur.Performance;
            set => M_Generateur.Performance = value;
        }

        /// <summary>
        /// This string stands in for the matrix in XML under the element name "Performance".
        /// Editors and designers hide it. It has no DataMember, so the data-contract form does not
        /// carry the matrix twice.
        /// </summary>
        [XmlElement(ElementName = "Performance")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string Performance_DTO
        {
            // Each read builds a new Outils_Data and turns the generator's current matrix into
            // text. The XML form is therefore always produced fresh from the stored array.
            get => new Outils_Data().ConvertDouble2DArrayToString(Performance);
            // Each write parses the text and replaces the whole matrix on the generator.
            // Deserializing a "Performance" element overwrites any matrix set earlier, and a
            // correct round trip depends on the two converter methods matching.
            set => Performance = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// The status matrix uses the same array-plus-string pattern. Its cells are doubles that
        /// hold codes limited to 0 to 2 in metadata: 1 for certified and 2 for justified, according
        /// to the title.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        [XmlIgnore]
        [DataMember]
        public double[,] Statut_COR
        {
            get => M_Generateur.Statut_COR;
            set => M_Generateur.Statut_COR = value;
        }

        [XmlElement(ElementName = "Statut_COR")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string Statut_COR_DTO
        {
            // This works the same way as the Performance conversion. Reads format the current
            // status matrix, and writes replace it whole.
            get => new Outils_Data().ConvertDouble2DArrayToString(Statut_COR);
            set => Statut_COR = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// The gas input-power matrix in kW follows the same XML string pattern through Pabs_DTO.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge", Value = "0", Min = "0", Unit = "kW")]
        [XmlIgnore]
        [DataMember]
        public double[,] Pabs
        {
            get => M_Generateur.Pabs;
            set => M_Generateur.Pabs = value;
        }

        [XmlElement(ElementName = "Pabs")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string Pabs_DTO
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Pabs);
            set => Pabs = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// The outdoor-unit auxiliary-power matrix in kW follows the same XML string pattern
        /// through Paux_uext_DTO.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge", Value = "0", Min = "0", Unit = "kW")]
        [XmlIgnore]
        [DataMember]
        public double[,] Paux_uext
        {
            get => M_Generateur.Paux_uext;
            set => M_Generateur.Paux_uext = value;
        }

        [XmlElement(ElementName = "Paux_uext")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string Paux_uext_DTO
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Paux_uext);
            set => Paux_uext = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Each status here is a declared-or-default marker (1 declared, 2 default, by its title)
        /// and pairs with the value that follows. The status and the value are stored separately,
        /// so changing one does not change the other.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        [DataMember]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot
        {
            get => M_Generateur.Statut_Val_GUE_Pivot;
            set => M_Generateur.Statut_Val_GUE_Pivot = value;
        }

        /// <summary>
        /// This is the pivot performance used when no certified or justified matrix values exist.
        /// Its metadata minimum is 0 and it has no maximum.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        [DataMember]
        public double Val_GUE_Pivot
        {
            get => M_Generateur.Val_GUE_Pivot;
            set => M_Generateur.Val_GUE_Pivot = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Unit = "kW")]
        [DataMember]
        public double Val_Pabs_Pivot
        {
            get => M_Generateur.Val_Pabs_Pivot;
            set => M_Generateur.Val_Pabs_Pivot = value;
        }

        /// <summary>
        /// This status pairs with Val_Paux_uext_Pivot in the same declared-or-default way.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        [DataMember]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot
        {
            get => M_Generateur.Statut_Val_Paux_uext_Pivot;
            set => M_Generateur.Statut_Val_Paux_uext_Pivot = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée.", Value = "0", Min = "0", Unit = "kW")]
        [DataMember]
        public double Val_Paux_uext_Pivot
        {
            get => M_Generateur.Val_Paux_uext_Pivot;
            set => M_Generateur.Val_Paux_uext_Pivot = value;
        }

        /// <summary>
        /// This status pairs with Paux_uint in the same declared-or-default way.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        [DataMember]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint
        {
            get => M_Generateur.Statut_Paux_uint;
            set => M_Generateur.Statut_Paux_uint = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Unit = "kW")]
        [DataMember]
        public double Paux_uint
        {
            get => M_Generateur.Paux_uint;
            set => M_Generateur.Paux_uint = value;
        }
        /// <summary>
        /// This engine-only upstream temperature is read-only and computed by the generator.
        /// XmlIgnore and the missing DataMember keep it out of both serialized forms.
        /// </summary>
        [XmlIgnore]
        public double Theta_am_moteur_seul => M_Generateur.Theta_am_moteur_seul;

        #endregion

        #region Températures limites de fonctionnement
        /// <summary>
        /// The limit mode works with the four temperature limits below. The two maxima have a
        /// metadata minimum of 0, while the two minima have no Min, so negative limits such as -15
        /// °C are allowed by their metadata.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Températures limites de fonctionnement")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "1")]
        [DataMember]
        public E_Lim_T Lim_Theta
        {
            get => M_Generateur.Lim_Theta;
            set => M_Generateur.Lim_Theta = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Value = "0", Min = "0", Unit = "°C")]
        [DataMember]
        public double Theta_Max_Av
        {
            get => M_Generateur.Theta_Max_Av;
            set => M_Generateur.Theta_Max_Av = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Value = "0", Unit = "°C")]
        [DataMember]
        public double Theta_Min_Am
        {
            get => M_Generateur.Theta_Min_Am;
            set => M_Generateur.Theta_Min_Am = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Value = "0", Min = "0", Unit = "°C")]
        [DataMember]
        public double Theta_Max_Am
        {
            get => M_Generateur.Theta_Max_Am;
            set => M_Generateur.Theta_Max_Am = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Value = "0", Unit = "°C")]
        [DataMember]
        public double Theta_Min_Av
        {
            get => M_Generateur.Theta_Min_Av;
            set => M_Generateur.Theta_Min_Av = value;
        }
        #endregion

        #region Fonctionnement à charge réelle
        /// <summary>
        /// The engine operating type comes first in this group. The continuous-operation values
        /// below are parameters for that mode.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Fonctionnement à charge réelle")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Type de fonctionnement du moteur", Value = "1")]
        [DataMember]
        public E_Fonctionnement_Moteur Fonct_Moteur
        {
            get => M_Generateur.Fonct_Moteur;
            set => M_Generateur.Fonct_Moteur = value;
        }

        /// <summary>
        /// This status records whether the continuous-operation values are certified, justified or
        /// defaults. It is forwarded as is.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        [DataMember]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP
        {
            get => M_Generateur.Statut_CP;
            set => M_Generateur.Statut_CP = value;
        }

        /// <summary>
        /// The minimum continuous load ratio is a fraction limited to 0 to 1 in metadata, so a
        /// value of 0.3 means 30 % load. CCP_LRcontmin gives the performance correction at that
        /// ratio and is limited to 0 to 2.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double LRcontmin
        {
            get => M_Generateur.LRcontmin;
            set => M_Generateur.LRcontmin = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        [DataMember]
        public double CCP_LRcontmin
        {
            get => M_Generateur.CCP_LRcontmin;
            set => M_Generateur.CCP_LRcontmin = value;
        }

        /// <summary>
        /// The status pairs with Paux0 below. Its metadata range of 0 to 2 is wider than the 1 and
        /// 2 named in the other declared-or-default titles.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Max = "2")]
        [DataMember]
        public RT_Valeur_Declaree_Defaut Statut_Paux0
        {
            get => M_Generateur.Statut_Paux0;
            set => M_Generateur.Statut_Paux0 = value;
        }

        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Value = "0", Min = "0", Unit = "kW")]
        [DataMember]
        public double Paux0
        {
            get => M_Generateur.Paux0;
            set => M_Generateur.Paux0 = value;
        }

        /// <summary>
        /// The emitter typology is the last forwarded setting. Like every other member here, it has
        /// no backing field in this class.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        [DataMember]
        public E_Emetteur Typo_Emetteur
        {
            get => M_Generateur.Typo_Emetteur;
            set => M_Generateur.Typo_Emetteur = value;
        }
		#endregion
		#endregion
	}
}
