/*
 * Holds the input data of one thermodynamic generator that only cools, and exposes it to the
 * RentaRo property editor, to data-member serialization and to XML. Most members are field-backed
 * properties whose attributes carry titles, units, default values and bounds, and no setter checks
 * any of them. XmlSerializer cannot write the three matrices, so they go to XML as strings through
 * companion _DTO properties. PositionValeurPivot derives the pivot temperatures from Id_FouGen_Mod
 * and Sys_Thermo_Fr, so both must be set before it is read.
 */
using RentaRo;
using RE2020.Extensions;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.ComponentModel.Composition;
using RE2020.Extensions.Enums;
using System.Xml.Serialization;
using RE2020.Entree;

namespace RE2020.Entree.Gen
{
	/// <summary>
	/// The MEF Export lets a composition container supply this type wherever
	/// IData_Generateur_Instantane_Extension is imported. XmlRoot fixes the element name used when
	/// an instance is the document root, independent of the class name.
	/// </summary>
	[Export(typeof(IData_Generateur_Instantane_Extension))]
	[XmlRoot("T5_Generateur_pelviLinplus")]
    public class T5_pelviLin_Data : RT_Data_Generateur, IData_Generateur_Thermodynamique
	{
        #region GroupAttribute("Aquarévia")
        /// <summary>
        /// Internal, so XmlSerializer, which handles only public members, leaves it out of XML.
        /// </summary>
        internal RT_Data_Generation generationParentData;
		private int _index;
		/// <summary>
		/// Index and Name override base-class members with plain backing fields; the setters accept
		/// any value, including duplicates or a null name.
		/// </summary>
		[RentaRo_Group("Aquarévia")]
		[DataMember]
		[RentaRo_Property(Title = "Index")]
		public override int Index
		{
			get { return _index; }
			set { _index = value; }
		}

		private string _name;
		[DataMember]
		[RentaRo_Property(Title = "Nom")]
		public override string Name
		{
			get { return _name; }
			set { _name = value; }
		}
        private E_Valeur_Modele_Pelvilin _modelePelvilin;
        [DataMember]
        [RentaRo_Property(Title = "Modele de la pompe à chaleur", Value = "1")]
        public E_Valeur_Modele_Pelvilin Modele
        {
            get { return _modelePelvilin; }
            set { _modelePelvilin = value; }
        }
        private E_Valeur_Regime_Eau_Glacee_Pelvilin _regimeEauGlacee;
        [DataMember]
        [RentaRo_Property(Title = "Régime d'eau glacée de la pompe à chaleur", Value = "1")]
        public E_Valeur_Regime_Eau_Glacee_Pelvilin Regime_Eau_Glacee
        {
            get { return _regimeEauGlacee; }
            set { _regimeEauGlacee = value; }
        }
        #endregion

        private RT_Id_Fl_Amont _sourceAmont;

        /// <summary>
        /// Always returns Air_exterieur whatever else is set. It has no setter, and XmlIgnore keeps
        /// it out of XML, so loading a file can never change it.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Type de fluide amont")]
        public RT_Id_Fl_Amont Id_Fl_Amont { get { return RT_Id_Fl_Amont.Air_exterieur; } }

        /// <summary>
        /// This is written to and read from XML. The constructor sets it to 1, which is kept when
        /// the XML has no value for it.
        /// </summary>
        [DataMember]
        [XmlElement("Rdim")]
        [RentaRo_Property(Title = "Nombre de générateur identique", Value = "1", Min = "1")]
        public override int Rdim { get; set; }

    	     
		[RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
		public int Idpriorite_Fr { get; set; }
		private int m_Id_Source_Amont;
		/// <summary>
		/// Stores only an integer id. The Link path is attribute metadata, and this class never
		/// resolves the id to an object or checks that it exists.
		/// </summary>
		[RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
		public int Id_Source_Amont { get { return m_Id_Source_Amont; } set { m_Id_Source_Amont = value; } }

		internal E_Generateur m_Cat_Gen;
		private int m_Id_Groupe;
        protected E_Id_FouGen_Mode7 m_Id_FouGen_Mod;
        private E_Systeme_Thermodynamique_Refroidissement m_Sys_Thermo_Fr;
		private E_Temperatures_Aval_Air_Eau_Fr m_Theta_Aval_Air_Eau_Fr;
		private E_Temperatures_Amont_Air_Eau_Fr m_Theta_Amont_Air_Eau_Fr;
        private double[,] m_Performance;
        private double[,] m_Pabs;
        private E_Lim_T m_Lim_Theta;
		private E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur;
		private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu;
		private double m_Theta_Max_Av;
		private double m_Theta_Min_Am;
		private double m_Theta_Max_Am;
		private double m_Theta_Min_Av;
		private double m_LRcontmin;
		private double m_CCP_LRcontmin;
		private RT_Valeur_Declaree_Defaut m_Valeur_Declaree_Defaut;
        private E_Emetteur m_Typo_Emetteur;
		private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Taux;
		private double m_Taux;
		private int m_Idpriorite_Fr;
        private E_Existe_Valeur_Certifiee m_Statut_Donnee;
        private RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot;
        private double m_Val_Cop;
        private double m_Val_Pabs;

		/// <summary>
		/// Only Rdim is initialised, so the matrices stay null until they are assigned or read from
		/// XML.
		/// </summary>
		public T5_pelviLin_Data()
        {
            Rdim = 1;
        }

        ~T5_pelviLin_Data() { }

        #region "Type d'installation" //Renseigné par l'utilisateur
        /// <summary>
        /// PositionValeurPivot succeeds only when this is E_Id_FouGen_Mode7.Les_deux; any other
        /// value makes that getter throw InputDataException naming this field.
        /// </summary>
        [RentaRo_Group("Mode de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur thermodynamique", Value = "1")]
        public E_Id_FouGen_Mode7 Id_FouGen_Mod
        {
            get { return this.m_Id_FouGen_Mod; }
            set { this.m_Id_FouGen_Mod = value; }
        }
        /// <summary>
        /// Selects the temperature grid and pivot indices in PositionValeurPivot. Only SysTher_T41
        /// to SysTher_T47 are handled there, and any other value throws.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Refroidissement Sys_Thermo_Fr
        {
            get { return this.m_Sys_Thermo_Fr; }
            set { this.m_Sys_Thermo_Fr = value; }
        }
        /// <summary>
        /// Integer reference to a group, handled like Id_Source_Amont: stored as given and not
        /// resolved here.
        /// </summary>
        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        public int Id_Groupe
        {
            get { return this.m_Id_Groupe; }
            set { this.m_Id_Groupe = value; }
        }
        public E_Type_Raccord_Gene Idraccord_Gnr { get; set; }
        #endregion

        #region "Performances" //Renseigné par l'utilisateur
        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee
        {
            get { return m_Statut_Donnee; }
            set { m_Statut_Donnee = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {
            get { return this.m_Theta_Aval_Air_Eau_Fr; }
            set { this.m_Theta_Aval_Air_Eau_Fr = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        {
            get { return this.m_Theta_Amont_Air_Eau_Fr; }
            set { this.m_Theta_Amont_Air_Eau_Fr = value; }
        }

        /// <summary>
        /// XmlIgnore is required because XmlSerializer cannot write multidimensional arrays. The
        /// matrix reaches XML instead through Performance_DTO, under the element name Performance.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance
        {
            get { return this.m_Performance; }
            set { this.m_Performance = value; }
        }
        /// <summary>
        /// The getter converts the current matrix to a string on every read. The setter replaces
        /// the whole matrix with a newly parsed one, so loading XML swaps the array rather than
        /// filling the existing one. Browsable and EditorBrowsable hide this helper from the
        /// property grid and from IntelliSense.
        /// </summary>
        [XmlElement("Performance")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(Performance); } set { this.Performance = new Outils_Data().ConvertStringToDouble2DArray(value); } }

        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs
        {
            get { return this.m_Pabs; }
            set { this.m_Pabs = value; }
        }
        /// <summary>
        /// Same string round trip as Performance_DTO, applied to the absorbed-power matrix Pabs.
        /// </summary>
        [XmlElement("Pabs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs); } set { this.Pabs = new Outils_Data().ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// The attribute limits cells to 0, 1 or 2, but the setter stores any matrix as given. Its
        /// shape is not checked against Performance or Pabs either.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR
        {
            get { return this.m_COR; }
            set { this.m_COR = value; }
        }
        private double[,] m_COR;
        /// <summary>
        /// String form of COR for XML, converted the same way as Performance_DTO.
        /// </summary>
        [XmlElement("COR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(COR); } set { this.COR = new Outils_Data().ConvertStringToDouble2DArray(value); } }
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot
        {
            get { return this.m_Statut_Val_Pivot; }
            set { this.m_Statut_Val_Pivot = value; }
        }
        /// <summary>
        /// Val_Cop and Val_Pabs each hold one declared value. PositionValeurPivot supplies the
        /// temperatures of the pivot point but does not read these two values.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER)  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop
        {
            get { return this.m_Val_Cop; }
            set { this.m_Val_Cop = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs
        {
            get { return this.m_Val_Pabs; }
            set { this.m_Val_Pabs = value; }
        }
        #endregion

        #region "Température limites" //Renseigné par l'utilisateur
        /// <summary>
        /// The attribute sets no Min for Theta_Min_Am and Theta_Min_Av, so those two may be
        /// negative, while the two maxima are bounded at 0. No code here checks that a minimum
        /// stays below its maximum.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "1")]
        public E_Lim_T Lim_Theta
        {
            get { return this.m_Lim_Theta; }
            set { this.m_Lim_Theta = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av
        {
            get { return this.m_Theta_Max_Av; }
            set { this.m_Theta_Max_Av = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            get { return this.m_Theta_Min_Am; }
            set { this.m_Theta_Min_Am = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am
        {
            get { return this.m_Theta_Max_Am; }
            set { this.m_Theta_Max_Am = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Av
        {
            get { return this.m_Theta_Min_Av; }
            set { this.m_Theta_Min_Av = value; }
        }
        /// <summary>
        /// Computed anew on every read, so it stores nothing and has no setter. XmlIgnore keeps it
        /// out of XML, and reading it can throw, so callers must set the two mode fields first.
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            get
            {
                PointPivot PtPivot = new PointPivot();
                // Valeur pivots
                double[] ThetaAmontRaccorde = null;
                double[] ThetaAvalRaccorde = null;
                // The check on Id_FouGen_Mod comes before the switch, so an unsupported mode is
                // reported even when Sys_Thermo_Fr is valid.
                if (this.m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Les_deux)
                {
                    #region Raccordé
                    // Each case picks an upstream grid and a downstream grid of four or five
                    // temperatures, plus zero-based indices into them. For example, SysTher_T41
                    // uses downstream {4, 9.5, 15, 20.5, 26}[1] = 9.5 and upstream {5, 15, 25, 35,
                    // 45}[3] = 35.
                    switch (this.m_Sys_Thermo_Fr)
                    {
                        case E_Systeme_Thermodynamique_Refroidissement.SysTher_T41:
                            ThetaAmontRaccorde = new double[5] { 5, 15, 25, 35, 45 };
                            ThetaAvalRaccorde = new double[5] { 4, 9.5, 15, 20.5, 26 };
                            PtPivot.PosAval = 1;
                            PtPivot.PosAmont = 3;
                            break;
                        case E_Systeme_Thermodynamique_Refroidissement.SysTher_T42:
                            ThetaAmontRaccorde = new double[5] { 5, 15, 25, 35, 45 };
                            ThetaAvalRaccorde = new double[4] { 22, 27, 32, 37 };
                            PtPivot.PosAval = 1;
                            PtPivot.PosAmont = 3;
                            break;
                        case E_Systeme_Thermodynamique_Refroidissement.SysTher_T46:
                            ThetaAmontRaccorde = new double[4] { 7.5, 12.5, 17.5, 22.5 };
                            ThetaAvalRaccorde = new double[4] { 22, 27, 32, 37 };
                            PtPivot.PosAval = 1;
                            PtPivot.PosAmont = 1;
                            break;
                        case E_Systeme_Thermodynamique_Refroidissement.SysTher_T43:
                            ThetaAmontRaccorde = new double[4] { 22, 27, 32, 37 };
                            ThetaAvalRaccorde = new double[5] { 5, 15, 25, 35, 45 };
                            PtPivot.PosAval = 3;
                            PtPivot.PosAmont = 1;
                            break;
                        case E_Systeme_Thermodynamique_Refroidissement.SysTher_T45:
                            ThetaAmontRaccorde = new double[5] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                            ThetaAvalRaccorde = new double[4] { 22, 27, 32, 37 };
                            PtPivot.PosAval = 1;
                            PtPivot.PosAmont = 3;
                            break;
                        case E_Systeme_Thermodynamique_Refroidissement.SysTher_T44:
                            ThetaAmontRaccorde = new double[5] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                            ThetaAvalRaccorde = new double[5] { 4, 9.5, 15, 20.5, 26 };
                            PtPivot.PosAval = 1;
                            PtPivot.PosAmont = 3;
                            break;
                        case E_Systeme_Thermodynamique_Refroidissement.SysTher_T47:
                            ThetaAmontRaccorde = new double[4] { 7.5, 12.5, 17.5, 22.5 };
                            ThetaAvalRaccorde = new double[5] { 4, 9.5, 15, 20.5, 26 };
                            PtPivot.PosAval = 1;
                            PtPivot.PosAmont = 1;
                            break;
                        default:
                            // Reached for any Sys_Thermo_Fr value without a case. The exception
                            // names the field so the caller can point the user to it.
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Fr.", this, "Sys_Thermo_Fr");
                    }
                    #endregion
                }
                else
                    throw new InputDataException("Impossible de retourner la position de la valeur pivot : le poste de la machine n'est spécifié. Remplir le champ Id_FouGen_Mod.", this, "Id_FouGen_Mod");

                // Remplissage de la position des températures
                PtPivot.ThetaAval = ThetaAvalRaccorde[PtPivot.PosAval];
                // The indices set in the switch must stay below the length of their array, which
                // is 4 or 5, or this throws IndexOutOfRangeException. For SysTher_T43, ThetaAval =
                // {5, 15, 25, 35, 45}[3] = 35 and ThetaAmont = {22, 27, 32, 37}[1] = 27. For
                // SysTher_T46, the values are 27 and 12.5.
                PtPivot.ThetaAmont = ThetaAmontRaccorde[PtPivot.PosAmont];
                return PtPivot;
            }
        }
        #endregion

        #region mode pleine charge et charge partielle
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut
        {
            get { return this.m_Valeur_Declaree_Defaut; }
            set { this.m_Valeur_Declaree_Defaut = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur
        {
            get { return this.m_Fonctionnement_Compresseur; }
            set { this.m_Fonctionnement_Compresseur = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu
        {
            get { return this.m_Statut_Fonctionnement_Continu; }
            set { this.m_Statut_Fonctionnement_Continu = value; }
        }
        /// <summary>
        /// The 0 to 1 bounds come from the attribute only; the setter stores values outside them
        /// unchanged.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin
        {
            get { return this.m_LRcontmin; }
            set { this.m_LRcontmin = value; }
        }
        /// <summary>
        /// The 0 to 2 bounds are attribute metadata, as with LRcontmin; nothing here checks them.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin
        {
            get { return this.m_CCP_LRcontmin; }
            set { this.m_CCP_LRcontmin = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Statut du Taux", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux
        {
            get { return this.m_Statut_Taux; }
            set { this.m_Statut_Taux = value; }
        }
        /// <summary>
        /// The constructor does not apply the attribute's Value of 0.02, so a new instance holds 0
        /// until Taux is set or loaded.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Value = "0.02", Min = "0", Max = "0.1")]
        public double Taux
        {
            get { return this.m_Taux; }
            set { this.m_Taux = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur
        {
            get { return this.m_Typo_Emetteur; }
            set { this.m_Typo_Emetteur = value; }
        }
        #endregion

		/// <summary>
		/// XmlIgnore keeps this id out of XML, so after loading it holds 0 until it is assigned in
		/// code.
		/// </summary>
		[XmlIgnore]
		public int Id_Parent_Production_Stockage { get; set; }
		/// <summary>
		/// Id_Fl_Aval, Id_Fou_Gen and Theta_min_av_IGen return fixed values and have no setters.
		/// They therefore ignore every field above, including Theta_Min_Av, and XML can never set
		/// them.
		/// </summary>
		public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.eau; } }
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Froid; } }
		public double Theta_min_av_IGen { get { return -99; } }
	}
}
