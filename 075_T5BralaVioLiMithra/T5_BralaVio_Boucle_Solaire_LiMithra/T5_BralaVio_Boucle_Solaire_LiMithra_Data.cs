// LiMithra solar loop of the LiMithra storage module (075), which checks that its generator 0 is
// this data class, reads its Alpha and Beta and takes its Pmax as the collector irradiance; written
// after the Selbevo solar loop (053), the same pseudo-generator template.
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Boucle_Solaire;

namespace T5_BralaVio_Boucle_Solaire_LiMithra
{
	#region Constructor Implementation

	/// <summary>
	/// Constructeur des données du module Boucle Solaire
	/// </summary>
	[XmlRoot("T5_BralaVio_Boucle_Solaire_LiMithra")]
	[Export(typeof(IData_Source_Ballon_Base_Extension))]
	public class T5_BralaVio_Boucle_Solaire_LiMithra_Data : IData_Source_Ballon_Base_Extension, IData_Boucle_Solaire
	{
        #region Declarations attributes

        /// <summary>
        /// Only Masque_Collection, Alpha, Beta, Index, Name and Rdim are written to XML; members
        /// marked XmlIgnore are rebuilt by the constructor or set at run time.
        /// </summary>
        private Data_Masque_Collection _Masque_Collection;
        private int _Id_Ori;
        private bool _Is_regulateur_temperature;
        private E_Id_Fluide _Id_Fl_Aval;
        private RT_Types_Fonctionnements_Generateur _Id_Fou_Gen;

        #endregion

        #region Constructeurs
        /// <summary>
        /// Constructeur des données d'un objet Boucle Solaire
        /// </summary>
        public T5_BralaVio_Boucle_Solaire_LiMithra_Data()
        {
            // The mask collection starts empty rather than null, so a freshly built object can be
            // serialized and read before any mask is added.
            _Masque_Collection = new Data_Masque_Collection();
            // Downstream fluid and operating mode have private setters and are marked XmlIgnore,
            // so these constructor values are the only ones they can hold, even after
            // deserialization.
            Id_Fl_Aval = E_Id_Fluide.Eau;
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
            // Id_Ori and Is_regulateur_temperature are XmlIgnore, so after XML deserialization
            // they keep these constructor defaults and are not read back from the file.
            Id_Ori = 1;
            Is_regulateur_temperature = false;
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~T5_BralaVio_Boucle_Solaire_LiMithra_Data()
        {
            _Masque_Collection = null;
        }

        #endregion 
        #region Define public properties

        /// <summary>
		/// Collection des masques proches
		/// </summary>
		[RentaRo.RentaRo_PropertyAttribute(Title="Collection des masques proches")]
        public Data_Masque_Collection Masque_Collection
		{
			get { return _Masque_Collection; }
			set { _Masque_Collection = value; }
		}
		/// <summary>
		/// Collection des masques proches pour COMETH
		/// </summary>
		[XmlIgnore] public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }
		/// <summary>
        /// Azimut (0°:Sud; 90°:Ouest; 180°:Nord; 270°:Est)
		/// </summary>
		[RentaRo.RentaRo_PropertyAttribute(Title="Azimut (0°:Sud; 90°:Ouest; 180°:Nord; 270°:Est)")]
        public double Alpha { get; set; }
        /// <summary>
        /// Inclinaison de 0° (horizontale vers le haut) à 90° (verticale)
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title="Inclinaison de 0° (horizontale vers le haut) à 90° (verticale)")]
        public double Beta { get; set; }
        /// <summary>
        /// Id Masque
        /// </summary>
        [XmlIgnore]
        public int[] Id_Mas { get; set; }
        /// <summary>
        /// Id_Ori
        /// </summary>
        [XmlIgnore]
        public int Id_Ori { get => _Id_Ori; set => _Id_Ori = value; }
        /// <summary>
        /// compare si le terminal comporte un régulateur de temperature qui sera utilisé ou non pour le timestep en cours
        /// </summary>
        [XmlIgnore]
        public bool Is_regulateur_temperature { get => _Is_regulateur_temperature; set => _Is_regulateur_temperature = value; }
        #endregion 
        #region IData_Base Members
        /// <summary>
		/// Identifiant unique d'un composant
		/// </summary>
		[RentaRo.RentaRo_PropertyAttribute(Title="Identifiant unique d\'un composant")]
		public int Index {
			get; set;
		}
		
		/// <summary>
		/// Nom du composant
		/// </summary>
		[RentaRo.RentaRo_PropertyAttribute(Title="Nom du composant")]
		public string Name {
			get; set;
		}
		
		/// <summary>
		/// Nombre de générateurs identiques
		/// </summary>
		[RentaRo.RentaRo_PropertyAttribute(Title="Nombre de générateurs identiques")]
		public int Rdim {
			// Rdim is the count of identical units; this class neither reads it nor checks its
			// range.
			get; set;
		}

        /// <summary>
        /// Fluide aval
        /// </summary>
        [XmlIgnore] public E_Id_Fluide Id_Fl_Aval { get { return _Id_Fl_Aval; } private set { _Id_Fl_Aval = value; } }
		/// <summary>
		/// Type de fonctionnement du générateur
		/// </summary>
		[XmlIgnore] public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return _Id_Fou_Gen; } private set { _Id_Fou_Gen = value; } }
		#endregion

    }
	#endregion 
	#region Constructor Engine Implementation
	/// <summary>
	/// Moteur du module Boucle Solaire
	/// </summary>
	[Export(typeof(IMoteur_Generateur_Extension))]
	[ExportMetadata("DataType", "T5_BralaVio_Boucle_Solaire_LiMithra.T5_BralaVio_Boucle_Solaire_LiMithra_Data")] 
	internal class T5_BralaVio_Boucle_Solaire_LiMithra_Moteur : IMoteur_Generateur_Extension, IMoteur_Service_ECS, IMoteur_Service_Chauffage, IMoteur_Boucle_Solaire
	{
		#region variables

	    public T5_BralaVio_Boucle_Solaire_LiMithra_Data _Data;
        public T5_BralaVio_Boucle_Solaire_LiMithra_Data _T5_BralaVio_Boucle_Solaire_LiMithra_Data;

        #endregion 
		#region constructors

        /// <summary>
        /// Constructeur du moteur Boucle Solaire
        /// </summary>
        public T5_BralaVio_Boucle_Solaire_LiMithra_Moteur()
        {
			// Both consumption collections are created here because Run_Ecs and Run_Ch index into
			// them without checking for null.
			Q_Cef_Ecs = new RT_Consommations_Energies();
			Q_Cef_Ch = new RT_Consommations_Energies();
        }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~T5_BralaVio_Boucle_Solaire_LiMithra_Moteur()
        {
			Q_Cef_Ecs = null;
			Q_Cef_Ch = null;
		}

		#endregion 
	
		#region Define public properties

		/// <summary>
        /// Température de l'air ambiant
		/// </summary>
		public double Theta_amb { get; set; }
		/// <summary>
		/// Type d'energie du générateur
		/// </summary>
		public RT_Types_Energies Id_En_Gen { get; set; }
		/// <summary>
		/// Type du fonctionnement du générateur
		/// </summary>
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
		/// <summary>
		/// Quantité de chaleur restituée par le terminal
		/// </summary>
		public double Qrest { get; set; }
		/// <summary>
		/// Puissance thermique récupérée par les ventilations
		/// </summary>
		public double Phi_vc { get; set; }
		/// <summary>
		/// Besoins utiles de preparation de l'Ecs
		/// </summary>
		public double Qprelec { get; set; }
		/// <summary>
		/// Waux_Pro
		/// </summary>
		public double Waux_Pro { get; set; }
		/// <summary>
        /// Pmax
		/// </summary>
		public double Pmax { get; set; }
		/// <summary>
		/// Quantité d'énergie cible
		/// </summary>
		public double Q_cons { get; set; }
		/// <summary>
		/// Taux de couverture des besoins (Taux de charge)
		/// </summary>
		public double Taux_Charge { get; set; }
		/// <summary>
		/// Quantité d'énergie cible
		/// </summary>
		public double Q_fou { get; set; }
		/// <summary>
		/// Puissance nominale du générateur en chauffage (Valeur avant traitement des pertes)
		/// </summary>
		public double Pn_Gen_Ch { get; set; }
		/// <summary>
		/// Consommations équivalentes finales pour chauffage
		/// </summary>
		public RT_Consommations_Energies Q_Cef_Ch { get; set; }
        /// <summary>
        /// Type d'ECS (0 - Production seule, 1 - variante )
        /// </summary>
        public int IdEcs_Seul { get; set; }
        /// <summary>
        /// Puissance nominale du générateur en ECS (Valeur avant traitement des pertes)
        /// </summary>
        public double Pn_Gen_Ecs { get; set; }
        /// <summary>
		/// Sommation du fonctionnement des générateurs
		/// </summary>
		public double R_fonctecs { get; set; }
		/// <summary>
		/// Consommations équivalentes finales en ECS du générateur
		/// </summary>
		public RT_Consommations_Energies Q_Cef_Ecs { get; set; }
		/// <summary>
		/// Id Masque
		/// </summary>
		public int[] Id_Mas { get; set; }
        /// <summary>
        /// Identifiant du type d'orientation
        /// </summary>
        public int Id_Ori { get; set; }
        /// <summary>
        /// Isr_star
        /// </summary>
        public double Isr_star { get; set; }

        public double Alpha { get; set; }
        /// <summary>
        /// Inclinaison du capteur
        /// </summary>
        public double Beta { get; set; }
        /// <summary>
        /// Collection de masque
        /// </summary>
        public IMoteur_Masque_Collection Masque_Collection { get; set; }

        /// <summary>
        /// Data du module Boucle Solaire
        /// </summary>
        public NORBEMEX_Data_Generateur Data
		{
			// Data reads and writes the second field; _Data is never assigned in this class.
			get { return _T5_BralaVio_Boucle_Solaire_LiMithra_Data; }
			// The setter casts without checking the type, so assigning any NORBEMEX_Data_Generateur
			// other than T5_BralaVio_Boucle_Solaire_LiMithra_Data throws InvalidCastException.
			// Assigning null stores null.
			set { _T5_BralaVio_Boucle_Solaire_LiMithra_Data = (T5_BralaVio_Boucle_Solaire_LiMithra_Data)value; }
		}
        /// <summary>
        /// Rendement production 
        /// </summary>
        public double p_p { get; set; }
        /// <summary>
        /// Part de l’énergie directe solaire récupérée par le générateur
        /// </summary>
        public double p_sol { get; set; }

        #endregion
		#region Methods private or public

        /// <summary>
        /// Hour start, initialisation and termination need no work, because each Run call resets
        /// every output itself.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        public void Initialise()
        {
        }

        public void Termine(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// Traitement ECS
        /// </summary>
        /// <param name="aQreq">Consommations équivalentes finales de chauffage calculées</param>
        /// <param name="aTheta_aval">Température du fluide en amont du module</param>
        /// <param name="aRat_puiDispo">Taux de puissance disponible du générateur à chaque timestep</param>
        /// <returns>Puissance auxiliaire</returns>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
			// Every output is reset at each call so that no value from an earlier time step
			// carries over. The arguments aQreq, aTheta_aval and aRat_puiDispo are not read, so
			// the result is the same whatever demand or temperature is passed.
			Qrest = 0.0;
			Phi_vc = 0.0; 
			Qprelec = 0.0; 
			Waux_Pro = 0.0; 
			Q_cons = 0.0; 
			Taux_Charge = 0.0; 
			Q_fou = 0.0; 
			p_p = 0.0; 
			p_sol = 0.0; 
			Pn_Gen_Ecs = 0.0; 
			R_fonctecs = 0.0; 
			// Only the Electricite entry of Q_Cef_Ecs is cleared; any other energy type in the
			// collection keeps what it held before this call.
			Q_Cef_Ecs[RT_Types_Energies.Electricite] = 0.0; 

			// Only the hot-water pass exposes the irradiance: Pmax takes Isr_star after the resets
			// above, so it is the one value this pass reports that is not zero. The heating pass
			// sets Pmax to zero instead.
			Pmax = this.Isr_star;
			// The auxiliary power returned is always zero: this module reports no consumption of
			// its own.
			return 0.0;
		}

        /// <summary>
        /// Traitement chauffage
        /// </summary>
        /// <param name="aQreq">Consommations équivalentes finales de chauffage calculées</param>
        /// <param name="aTheta_aval">Température du fluide en amont du module</param>
        /// <param name="aRat_puiDispo">Taux de puissance disponible du générateur à chaque timestep</param>
        /// <returns>Puissance auxiliaire</returns>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // The heating pass clears its outputs in the same way and always returns zero,
            // whatever the arguments. Unlike the hot-water pass it leaves p_p, p_sol and
            // R_fonctecs untouched, so those keep whatever the last Run_Ecs call set.
            Qrest = 0.0;
			Phi_vc = 0.0; 
			Qprelec = 0.0; 
			Waux_Pro = 0.0; 
			Pmax = 0.0; 
			Q_cons = 0.0; 
			Taux_Charge =0.0; 
			Q_fou = 0.0; 
			Pn_Gen_Ch = 0.0; 
			// Only the Electricite entry of Q_Cef_Ch is reset here.
			Q_Cef_Ch[RT_Types_Energies.Electricite] = 0.0;

			return 0.0;
        }

		#endregion 
	}

	#endregion
}
