/*
 * Holds the input data for a thermodynamic generator that serves the Chauffage, Refroidissement
 * and Ecs functions, and spreads that data over three separate generator objects, one per
 * function. Most public properties are thin pass-throughs: the getter reads and the setter writes
 * the field of the generator named by the suffix (Ecs, Ch, Fr), so the generators hold the state,
 * not this class. Some properties are fixed: they return constants and, where they have a setter,
 * write fixed values into the generators. The class is exported through MEF and saved as XML. The
 * serializer sees only public read/write properties without XmlIgnore, so loading refills the
 * generators through those setters.
 */
using RT2012.Extensions;
using System;
using System.Collections.Generic;
using RentaRo;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using T5_OBRIDEX_PKOM4_CLASSIC.interne.element;
using T5_OBRIDEX_PKOM4_CLASSIC.interne.elementbase;

namespace T5_OBRIDEX_PKOM4_CLASSIC
{
	/// <summary>
	/// The XML root element name is set here, so renaming the class does not change the element
	/// name in saved files. MEF builds the class through its public parameterless constructor
	/// below.
	/// </summary>
	[XmlRoot("T5_OBRIDEX_PKOM4_CLASSIC")]
	[Export(typeof(IData_Source_Ballon_Base_Extension))]
	public class T5_OBRIDEX_PKOM4_CLASSIC_Data : Data_Object_Base, IData_Generateur_Thermodynamique, IData_Source_Ballon_Base_Extension
	{
		/// <summary>
		/// Keys of ListeGenerateurParFonction. The values start at 1, so default(EnumIdFonction) is
		/// 0, which names no member and no dictionary key.
		/// </summary>
		internal enum EnumIdFonction
		{
			Chauffage = 1,
			Refroidissement = 2,
			Ecs = 3,
		}

		/// <summary>
		/// Maps each function to its generator through the common GenPacBase type, so a caller can
		/// pick a generator from IdFonction. The entries are the same instances as the three
		/// private fields, so a change made through the dictionary shows up in the typed accessors
		/// and in the forwarding properties.
		/// </summary>
		internal Dictionary<EnumIdFonction, GenPacBase> ListeGenerateurParFonction;

		/// <summary>
		/// Field initializers run before this body, so the three generator fields are already built
		/// when the dictionary captures them. A dictionary built in a field initializer placed
		/// above the generator fields would capture nulls instead.
		/// </summary>
		public T5_OBRIDEX_PKOM4_CLASSIC_Data()
		{
			ListeGenerateurParFonction = new Dictionary<EnumIdFonction, GenPacBase> {
					{EnumIdFonction.Chauffage, _GenerateurChauffage},
					{EnumIdFonction.Refroidissement, _GenerateurRefroidissement},
					{EnumIdFonction.Ecs, _GenerateurEcs}};
			// Without this line IdFonction would be 0, which is not a key of
			// ListeGenerateurParFonction. Ecs is the starting function.
			IdFonction = EnumIdFonction.Ecs;
		}

		/// <summary>
		/// There is one generator per function, created with the object. They are private fields,
		/// so the XmlSerializer does not write them. Their content reaches XML only through the
		/// public forwarding properties further down.
		/// </summary>
		private Gen_T5_OBRIDEX_PKOM4_CLASSIC_Ecs _GenerateurEcs = new Gen_T5_OBRIDEX_PKOM4_CLASSIC_Ecs();
		private Gen_T5_OBRIDEX_PKOM4_CLASSIC_Chauffage _GenerateurChauffage = new Gen_T5_OBRIDEX_PKOM4_CLASSIC_Chauffage();
		private Gen_T5_OBRIDEX_PKOM4_CLASSIC_Refroidissement _GenerateurRefroidissement = new Gen_T5_OBRIDEX_PKOM4_CLASSIC_Refroidissement();
		/// <summary>
		/// XmlIgnore here marks only GenerateurEcs. All three accessors are internal and read-only,
		/// so the serializer skips them in any case.
		/// </summary>
		[XmlIgnore]
		internal Gen_T5_OBRIDEX_PKOM4_CLASSIC_Ecs GenerateurEcs { get { return _GenerateurEcs; } }
		internal Gen_T5_OBRIDEX_PKOM4_CLASSIC_Chauffage GenerateurChauffage { get { return _GenerateurChauffage; } }
		internal Gen_T5_OBRIDEX_PKOM4_CLASSIC_Refroidissement GenerateurRefroidissement { get { return _GenerateurRefroidissement; } }

		/// <summary>
		/// Selects the current function. It is neither saved nor restored by XML, so after
		/// deserialization it is back to Ecs from the constructor.
		/// </summary>
		[XmlIgnore]
		internal EnumIdFonction IdFonction { get; set; }

		#region Implémentation de l'interface COMETH  COMETH


		/// <summary>
		/// Reading this property has a side effect: each read writes Eau into the Donnees of all
		/// three generators and returns Eau. There is no setter, and nothing else in this class
		/// writes Id_Fl_Amont into the generators.
		/// </summary>
		[RentaRo_Property(Title = "Identificateur du fluide amont.", Min = "1", Max = "2")]
		[XmlIgnore]
		public RT_Id_Fl_Amont Id_Fl_Amont 
		{ 
			get 
			{
                _GenerateurEcs.Donnees.Id_Fl_Amont = RT_Id_Fl_Amont.Eau;
                _GenerateurChauffage.Donnees.Id_Fl_Amont = RT_Id_Fl_Amont.Eau;
                _GenerateurRefroidissement.Donnees.Id_Fl_Amont = RT_Id_Fl_Amont.Eau;
                return RT_Id_Fl_Amont.Eau; 
			} 
		}

		/// <summary>
		/// This is the only value here kept on the object itself rather than in a generator. It is
		/// public with a setter and no XmlIgnore, so it is written to and read from XML, but it is
		/// not passed to any generator.
		/// </summary>
		[RentaRo_Link(Title = "Identifiant de la source amont", Link = @"projet/generation/source_amont")]
		public int Id_Source_Amont { get; set; }


		/// <summary>
		/// Always reads 1. The setter ignores value and writes 1 into each generator's
		/// Donnees.Rdim, so assigning 3 still leaves all three at 1. XmlIgnore keeps it out of XML,
		/// so loading never runs this setter.
		/// </summary>
		[RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini", Unit = "-")]
		[XmlIgnore]
		public int Rdim { get { return 1; }
			set { _GenerateurEcs.Donnees.Rdim = 1;
				_GenerateurChauffage.Donnees.Rdim = 1;
				_GenerateurRefroidissement.Donnees.Rdim = 1;
			} }


		/// <summary>
		/// The getter always returns Air without reading the generators. The private setter ignores
		/// its value: it gives the Ecs generator Eau and the Chauffage and Refroidissement
		/// generators Air, so the downstream fluid differs by function.
		/// </summary>
		[RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Air (2)", Min = "1", Max = "2",Unit = "-")]
		[XmlIgnore]
		public E_Id_Fluide Id_Fl_Aval 
		{ 
			get { return E_Id_Fluide.Air;  } 
			private set 
			{
				_GenerateurEcs.Donnees.Id_Fl_Aval = E_Id_Fluide.Eau; 
				_GenerateurChauffage.Donnees.Id_Fl_Aval = E_Id_Fluide.Air; 
				_GenerateurRefroidissement.Donnees.Id_Fl_Aval = E_Id_Fluide.Air; 
			}
		}

		/// <summary>
		/// A constant for the combined Chauffage, Refroidissement and ECS function set. It has only
		/// a getter, so the XmlSerializer skips it.
		/// </summary>
		[RentaRo_Property(Title = "Fonctions du générateur.", Min = "6", Max = "6",Unit = "-")]
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS; } }

		/// <summary>
		/// The three priority indices (Ecs, Ch, Fr) are each the read-only constant 1, and none is
		/// passed to a generator.
		/// </summary>
		[RentaRo_Property(Title = "Indice de priorité du générateur en ECS", Min = "1", Max = "+infini", Unit = "-")]
		[XmlIgnore]
		public int Idpriorite_Ecs { get { return 1; } }

		[RentaRo_Property(Title = "Indice de priorité en chauffage", Min = "1", Max = "+infini", Unit = "-")]
		[XmlIgnore]
		public int Idpriorite_Ch { get { return 1; } }

		/// <summary>
		/// Theta_max_av_IGen and Theta_min_av_IGen below are plain values stored on this object.
		/// They are not forwarded to a generator and not saved to XML, so after each load they are
		/// 0.0.
		/// </summary>
		[RentaRo_Property(Title = "Theta_max_av_IGen")]
		[XmlIgnore]
		public double Theta_max_av_IGen { get; set; }
		
		[RentaRo_Property(Title = "Indice de priorité en refroidissement", Min = "1", Max = "+infini", Unit = "-")]
		[XmlIgnore]
		public int Idpriorite_Fr { get { return 1; } }

		[RentaRo_Property(Title = "Theta_min_av_IGen")]
		[XmlIgnore]
		public double Theta_min_av_IGen { get; set; }

		/// <summary>
		/// From here the Ecs-suffixed properties forward straight to the Ecs generator, with no
		/// copy kept here and no check against the attribute's Min and Max. Because they are public
		/// read/write without XmlIgnore, loading from XML runs these setters, and that is how the
		/// Ecs generator is refilled.
		/// </summary>
		[RentaRo_Property(Title = "Débit volumique total d'air traversant l'évaporateur en mode ECS", Min = "0", Max = "+infini", Unit = "m3/h")]
		public double Qv_Air_evap_tot_Ecs { get { return _GenerateurEcs.Qv_Air_evap_tot; } set { _GenerateurEcs.Qv_Air_evap_tot = value; } }

		/// <summary>
		/// The performance, absorbed-power and COR matrices travel as text and are stored as given
		/// in the generator's MatriceTexteEntree properties. No parsing happens in this class, so
		/// an empty or malformed string is not caught here.
		/// </summary>
		[RentaRo_Property(Title = "Matrice des performances (COP) en mode ECS", Min = "0", Max = "+infini", Unit = "-")]
		public string Performance_Ecs { get { return  _GenerateurEcs.MatriceTexteEntreePerformance; } set {  _GenerateurEcs.MatriceTexteEntreePerformance =value; } }

		[RentaRo_Property(Title = "Matrice des puissances électriques absorbées en mode ECS", Min = "0", Max = "+infini", Unit = "kW")]
		public string Pabs_Ecs { get { return _GenerateurEcs.MatriceTexteEntreePabs; } set {  _GenerateurEcs.MatriceTexteEntreePabs = value; } }

		[RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en mode ECS", Min = "0", Max = "2", Unit = "-")]
		public string COR_Ecs { get { return _GenerateurEcs.MatriceTexteEntreeCor; } set { _GenerateurEcs.MatriceTexteEntreeCor = value; } }

		/// <summary>
		/// The temperature choice is stored in the generator as an int and cast both ways, so the
		/// enum's numeric value is what is kept. For example, a value outside the enum's members is
		/// stored as is and read back as an unnamed enum value.
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures aval pour la PAC Air extérieur/Eau en mode ECS", Min = "0", Max = "7", Unit = "-")]
		public E_Temperatures_Aval_Ecs Theta_Aval_Ecs { get { return (E_Temperatures_Aval_Ecs)_GenerateurEcs.ChoixTempAval; } set { _GenerateurEcs.ChoixTempAval = (int)value; } }

		[RentaRo_Property(Title = "Valeurs des températures amont pour la PAC Air extérieur/Eau en mode ECS", Min = "0", Max = "5", Unit = "-")]
		public E_Temperatures_Amont_Ecs Theta_Amont_Ecs { get { return (E_Temperatures_Amont_Ecs)_GenerateurEcs.ChoixTempAmont; } set { _GenerateurEcs.ChoixTempAmont = (int)value; } }

		/// <summary>
		/// Converts between two separate enum types by their numeric value, so E_Lim_Theta and
		/// GenPac_Ecs.EnumLimTheta must keep the same number for the same meaning. The status and
		/// compressor properties below follow the same pattern, each paired with the GenPac_Ecs,
		/// GenPacBase or GenPacBaseChFr enum shown in its setter.
		/// </summary>
		[RentaRo_Property(Title = "Arrêt de la PAC dû aux limites des températures des sources en mode ECS", Min = "0", Max = "2", Unit = "-")]
		public E_Lim_Theta Lim_Theta_Ecs { get { return (E_Lim_Theta)_GenerateurEcs.LimTheta; } set { _GenerateurEcs.LimTheta = (GenPac_Ecs.EnumLimTheta)value; } }

		[RentaRo_Property(Title = "Température maximale aval au delà de laquelle la PAC ne peut plus fonctionner en mode ECS", Min = "0", Max = "+infini", Unit = "°C")]
		public double Theta_Max_Av_Ecs { get { return _GenerateurEcs.Theta_Max_Av; } set { _GenerateurEcs.Theta_Max_Av = value; } }

		[RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la PAC ne peut plus fonctionner en mode ECS", Min = "-infini", Max = "+infini", Unit = "°C")]
		public double Theta_Min_Am_Ecs { get { return _GenerateurEcs.Theta_Min_Am; } set { _GenerateurEcs.Theta_Min_Am = value; } }

		[RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées en mode ECS", Min = "1", Max = "2", Unit = "-")]
		public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Ecs { get { return (E_Existe_Valeur_Certifiee_Mesuree)_GenerateurEcs.StatutDonnee; } set { _GenerateurEcs.StatutDonnee = (GenPacBase.EnumStatutDonnee)value; } }

		[RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode ECS", Min = "1", Max = "2", Unit = "-")]
		public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ecs { get { return (E_Fonctionnement_Compresseur)_GenerateurEcs.Fonctionnement_Compresseur; } set { _GenerateurEcs.Fonctionnement_Compresseur = (GenPac_Ecs.EnumFoncCompr)value; } }

		[RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "2", Unit = "-")]
		public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ecs { get { return (E_Valeur_Declaree_Defaut) _GenerateurEcs.Statut_Fonct_Part; } set { _GenerateurEcs.Statut_Fonct_Part = (GenPac_Ecs.EnumStatutFonctPart)value; } }

		[RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ecs { get { return (E_Valeur_Certifie_Justifiee_Defaut) _GenerateurEcs.Statut_Fonctionnement_Continu; } set { _GenerateurEcs.Statut_Fonctionnement_Continu = (GenPac_Ecs.EnumStatutFonctContinu)value; } }

		/// <summary>
		/// Stored in the generator's LRContminInitial input field, and the getter returns that
		/// stored input cast to double. The CCP_LRcontmin pair and the Ch and Fr versions work the
		/// same way.
		/// </summary>
		[RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode chauffage", Min = "0", Max = "1", Unit = "-")]
		public double LRcontmin_Ecs { get { return (double) _GenerateurEcs.LRContminInitial ; } set { _GenerateurEcs.LRContminInitial = value; } }

		[RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin en mode chauffage", Min = "0", Max = "2", Unit = "-")]
		public double CCP_LRcontmin_Ecs { get {return (double) _GenerateurEcs.CcpLRContminInitial; } set { _GenerateurEcs.CcpLRContminInitial = value; } }

		/// <summary>
		/// Val_EerOuCop and Val_Pabs hold the pivot values. The same generator field carries a COP
		/// for Ecs and Chauffage, and an EER for Refroidissement through Val_Eer.
		/// </summary>
		[RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) en mode ECS lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
		public double Val_Cop_Ecs { get { return _GenerateurEcs.Val_EerOuCop; } set { _GenerateurEcs.Val_EerOuCop = value; } }

		[RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en mode ECS lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
		public double Val_Pabs_Ecs { get { return _GenerateurEcs.Val_Pabs; } set { _GenerateurEcs.Val_Pabs = value; } }

		[RentaRo_Property(Title = "Statut de la valeur pivot en mode ECS (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "1", Unit = "-")]
		public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs { get { return (E_Valeur_Declaree_Defaut)_GenerateurEcs.StatutValPivot; } set { _GenerateurEcs.StatutValPivot = (GenPacBase.EnumStatutValPivot)value; } }

		/// <summary>
		/// The Chauffage matrices go to the Chauffage generator only. Each generator keeps its own
		/// matrix text, so setting Performance_Ch changes neither Performance_Ecs nor
		/// Performance_Fr.
		/// </summary>
		[RentaRo_Property(Title = "Matrice des performances (COP) en mode chauffage", Min = "0", Max = "+infini", Unit = "-")]
		public string Performance_Ch { get { return _GenerateurChauffage.MatriceTexteEntreePerformance; } set { _GenerateurChauffage.MatriceTexteEntreePerformance = value; } }

		[RentaRo_Property(Title = "Matrice des puissances électriques absorbées en mode chauffage", Min = "0", Max = "+infini", Unit = "kW")]
		public string Pabs_Ch { get { return _GenerateurChauffage.MatriceTexteEntreePabs; } set { _GenerateurChauffage.MatriceTexteEntreePabs = value; } }

		[RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en mode chauffage", Min = "0", Max = "2", Unit = "-")]
		public string COR_Ch { get { return _GenerateurChauffage.MatriceTexteEntreeCor; } set { _GenerateurChauffage.MatriceTexteEntreeCor = value; } }

		/// <summary>
		/// Returns the constant 5 instead of reading ChoixTempAval, and the private setter writes 5
		/// whatever value it gets. With XmlIgnore and a private setter, nothing outside the class
		/// can change it.
		/// </summary>
		[XmlIgnore]
		public int Theta_Aval_Ch { get { return 5; }private set { _GenerateurChauffage.ChoixTempAval = 5; } }
		
		/// <summary>
		/// Works like Theta_Aval_Ch: the upstream temperature choice for Chauffage is fixed at 5.
		/// </summary>
		[XmlIgnore]
		public int Theta_Amont_Ch { get { return 5; } private set{ _GenerateurChauffage.ChoixTempAmont = 5; } }

		/// <summary>
		/// Although named for Chauffage, the setter writes all three generators, while the getter
		/// reads the Chauffage one alone. For example, setting 2 stores
		/// (GenPacBase.EnumStatutTaux)2 in Ecs, Chauffage and Refroidissement. If a generator's
		/// Statut_Taux is later changed directly, this getter reflects only the Chauffage copy.
		/// </summary>
		[RentaRo_Property(Title = "Statut du Taux en mode chauffage", Min = "0", Max = "2", Unit = "-")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch { get { return (E_Valeur_Certifie_Justifiee_Defaut)_GenerateurChauffage.Statut_Taux; } set { _GenerateurChauffage.Statut_Taux = (GenPacBase.EnumStatutTaux)value; _GenerateurEcs.Statut_Taux = (GenPacBase.EnumStatutTaux)value; _GenerateurRefroidissement.Statut_Taux = (GenPacBase.EnumStatutTaux)value; } }

		/// <summary>
		/// As with Statut_Taux_Ch, one value feeds TauxInitial on every generator. For example,
		/// Taux_Ch = 0.05 gives 0.05 to all three, and the getter returns the Chauffage copy.
		/// Loading from XML calls this setter once, so all three generators receive the saved
		/// value.
		/// </summary>
		[RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "+infini", Unit = "-")]
		public double Taux_Ch { get { return _GenerateurChauffage.TauxInitial; } set { _GenerateurChauffage.TauxInitial = value; _GenerateurEcs.TauxInitial = value; _GenerateurRefroidissement.TauxInitial = value; } }

		/// <summary>
		/// The Chauffage and Refroidissement generators share the GenPacBaseChFr enums, while the
		/// Ecs generator uses the GenPac_Ecs ones. Both are converted by number from the same
		/// public E_ types.
		/// </summary>
		[RentaRo_Property(Title = "Arrêt de la PAC dû aux limites des températures des sources en mode chauffage", Min = "0", Max = "2", Unit = "-")]
		public E_Lim_Theta Lim_Theta_Ch { get { return (E_Lim_Theta)_GenerateurChauffage.LimTheta; } set { _GenerateurChauffage.LimTheta = (GenPacBaseChFr.EnumLimTheta)value; } }

		[RentaRo_Property(Title = "Température maximale aval au delà de laquelle la PAC ne peut plus fonctionner en mode chauffage", Min = "0", Max = "+infini", Unit = "°C")]
		public double Theta_Max_Av_Ch { get { return _GenerateurChauffage.Theta_Max_Av; } set { _GenerateurChauffage.Theta_Max_Av = value; } }

		[RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la PAC ne peut plus fonctionner en mode chauffage", Min = "-infini", Max = "+infini", Unit = "°C")]
		public double Theta_Min_Am_Ch { get { return _GenerateurChauffage.Theta_Min_Am; } set { _GenerateurChauffage.Theta_Min_Am = value; } }
	
		[RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
		public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch { get { return (E_Fonctionnement_Compresseur)_GenerateurChauffage.Fonctionnement_Compresseur; } set { _GenerateurChauffage.Fonctionnement_Compresseur = (GenPacBaseChFr.EnumFoncCompr)value; } }

		[RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "2", Unit = "-")]
		public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch { get { return (E_Valeur_Declaree_Defaut)_GenerateurChauffage.Statut_Fonct_Part; } set { _GenerateurChauffage.Statut_Fonct_Part = (GenPacBaseChFr.EnumStatutFonctPart)value; } }

		[RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch { get { return (E_Valeur_Certifie_Justifiee_Defaut)_GenerateurChauffage.Statut_Fonctionnement_Continu; } set { _GenerateurChauffage.Statut_Fonctionnement_Continu = (GenPacBaseChFr.EnumStatutFonctContinu)value; } }

		[RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode chauffage", Min = "0", Max = "1", Unit = "-")]
		public double LRcontmin_Ch { get { return (double)_GenerateurChauffage.LRContminInitial; } set { _GenerateurChauffage.LRContminInitial = value; } }

		[RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin en mode chauffage", Min = "0", Max = "2", Unit = "-")]
		public double CCP_LRcontmin_Ch { get { return (double)_GenerateurChauffage.CcpLRContminInitial; } set { _GenerateurChauffage.CcpLRContminInitial = value; } }

		/// <summary>
		/// The getter reads the Chauffage generator's emitter type. The private setter ignores its
		/// value and always writes TypoInertieTresLegere, and XmlIgnore keeps the property out of
		/// XML.
		/// </summary>
		[XmlIgnore]
		public E_Type_Emetteur Typo_Emetteur_Ch { get { return (E_Type_Emetteur)_GenerateurChauffage.Typo_Emetteur; } private set { _GenerateurChauffage.Typo_Emetteur = (GenPacBaseChFr.EnumTypoEmetteur.TypoInertieTresLegere); } }

		[RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performance certifiées ou mesurées en mode chauffage", Min = "1", Max = "2", Unit = "-")]
		public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Ch { get { return (E_Existe_Valeur_Certifiee_Mesuree)_GenerateurChauffage.StatutDonnee; } set { _GenerateurChauffage.StatutDonnee =(GenPacBase.EnumStatutDonnee) value; } }

		[RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
		public double Val_Cop_Ch { get { return _GenerateurChauffage.Val_EerOuCop; } set { _GenerateurChauffage.Val_EerOuCop = value; } }

		[RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
		public double Val_Pabs_Ch { get { return _GenerateurChauffage.Val_Pabs; } set { _GenerateurChauffage.Val_Pabs = value; } }

		[RentaRo_Property(Title = "Statut de la valeur pivot en mode chauffage (1: Valeur déclarée, 2: Valeur par défaut)", Min = "1", Max = "2", Unit = "-")]
		public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get { return (E_Valeur_Declaree_Defaut)_GenerateurChauffage.StatutValPivot; } set { _GenerateurChauffage.StatutValPivot =(GenPacBase.EnumStatutValPivot) value; } }

		/// <summary>
		/// The Refroidissement matrices forward to the Refroidissement generator. The performance
		/// matrix here holds EER values, where the other two functions hold COP.
		/// </summary>
		[RentaRo_Property(Title = "Matrice des performances (EER) en mode refroidissement", Min = "0", Max = "+infini", Unit = "-")]
		public string Performance_Fr { get { return _GenerateurRefroidissement.MatriceTexteEntreePerformance; } set { _GenerateurRefroidissement.MatriceTexteEntreePerformance =value; } }

		[RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en mode refroidissement", Min = "0", Max = "+infini", Unit = "kW")]
		public string Pabs_Fr { get { return _GenerateurRefroidissement.MatriceTexteEntreePabs; } set { _GenerateurRefroidissement.MatriceTexteEntreePabs = value; } }

		[RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
		public string COR_Fr { get { return _GenerateurRefroidissement.MatriceTexteEntreeCor; } set { _GenerateurRefroidissement.MatriceTexteEntreeCor = value; } }

		
		/// <summary>
		/// Fixed in the same way as the Chauffage version: the downstream choice is 5.
		/// </summary>
		[XmlIgnore]
		public int Theta_Aval_Fr { get { return 5; } private set { _GenerateurRefroidissement.ChoixTempAval = 5; } }
	
		/// <summary>
		/// The Refroidissement upstream choice is fixed at 4, not 5 as for Chauffage.
		/// </summary>
		[XmlIgnore]
		public int Theta_Amont_Fr { get { return 4; } private set { _GenerateurRefroidissement.ChoixTempAmont = 4; } }

		[RentaRo_Property(Title = "Arrêt de la PAC dû aux limites des températures des sources en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
		public E_Lim_Theta Lim_Theta_Fr { get { return (E_Lim_Theta)_GenerateurRefroidissement.LimTheta; } set { _GenerateurRefroidissement.LimTheta = (GenPacBaseChFr.EnumLimTheta)value; } }

		/// <summary>
		/// For Refroidissement the limits are the reverse of Chauffage: a minimum downstream and a
		/// maximum upstream temperature. They are stored in the Refroidissement generator's
		/// Theta_Min_Av and Theta_Max_Am.
		/// </summary>
		[RentaRo_Property(Title = "Température minimale aval en dessous de laquelle la PAC ne peut plus fonctionner en mode refroidissement", Min = "-infini", Max = "+infini", Unit = "°C")]
		public double Theta_Min_Av_Fr { get { return _GenerateurRefroidissement.Theta_Min_Av; } set { _GenerateurRefroidissement.Theta_Min_Av = value; } }

		[RentaRo_Property(Title = "Température maximale amont au dessus de laquelle la PAC ne peut plus fonctionner en mode refroidissement", Min = "-infini", Max = "+infini", Unit = "°C")]
		public double Theta_Max_Am_Fr { get { return _GenerateurRefroidissement.Theta_Max_Am; } set { _GenerateurRefroidissement.Theta_Max_Am = value; } }

		[RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode refroidissement", Min = "1", Max = "2", Unit = "-")]
		public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr { get { return (E_Fonctionnement_Compresseur)_GenerateurRefroidissement.Fonctionnement_Compresseur; } set { _GenerateurRefroidissement.Fonctionnement_Compresseur = (GenPacBaseChFr.EnumFoncCompr)value; } }

		[RentaRo_Property(Title = "Statut de la définition des performances à charge partielle en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
		public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr { get { return (E_Valeur_Declaree_Defaut)_GenerateurRefroidissement.Statut_Fonct_Part; } set { _GenerateurRefroidissement.Statut_Fonct_Part = (GenPacBaseChFr.EnumStatutFonctPart)value; } }

		[RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr { get { return (E_Valeur_Certifie_Justifiee_Defaut)_GenerateurRefroidissement.Statut_Fonctionnement_Continu; } set { _GenerateurRefroidissement.Statut_Fonctionnement_Continu = (GenPacBaseChFr.EnumStatutFonctContinu)value; } }

		[RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode refroidissement", Min = "0", Max = "1", Unit = "-")]
		public double LRcontmin_Fr { get { return (double)_GenerateurRefroidissement.LRContminInitial; } set { _GenerateurRefroidissement.LRContminInitial = value; } }

		[RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
		public double CCP_LRcontmin_Fr { get { return (double)_GenerateurRefroidissement.CcpLRContminInitial; } set { _GenerateurRefroidissement.CcpLRContminInitial = value; } }

		/// <summary>
		/// Follows the same fixed TypoInertieTresLegere rule as Typo_Emetteur_Ch, applied to the
		/// Refroidissement generator.
		/// </summary>
		[XmlIgnore]
		public E_Type_Emetteur Typo_Emetteur_Fr { get { return (E_Type_Emetteur)_GenerateurRefroidissement.Typo_Emetteur; } private set { _GenerateurRefroidissement.Typo_Emetteur = (GenPacBaseChFr.EnumTypoEmetteur.TypoInertieTresLegere); } }

		[RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performance certifiées ou mesurées en mode refroidissement", Min = "1", Max = "2", Unit = "-")]
		public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Fr { get { return (E_Existe_Valeur_Certifiee_Mesuree)_GenerateurRefroidissement.StatutDonnee; } set { _GenerateurRefroidissement.StatutDonnee = (GenPacBase.EnumStatutDonnee)value; } }

		[RentaRo_Property(Title = "Valeur pivot déclarée de la performance (EER) en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
		public double Val_Eer { get { return _GenerateurRefroidissement.Val_EerOuCop; } set { _GenerateurRefroidissement.Val_EerOuCop  = value; } }

		[RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
		public double Val_Pabs_Fr { get { return _GenerateurRefroidissement.Val_Pabs; } set { _GenerateurRefroidissement.Val_Pabs = value; } }

		[RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement (1: Valeur déclarée, 2: Valeur par défaut)", Min = "1", Max = "2", Unit = "-")]
		public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr { get { return (E_Valeur_Declaree_Defaut)_GenerateurRefroidissement.StatutValPivot; } set { _GenerateurRefroidissement.StatutValPivot = (GenPacBase.EnumStatutValPivot)value; } }
		#endregion Fin de implémentation de l'interface COMETH

		#region	 Implémentation de IRT_Data_Generateur

		/// <summary>
		/// These are explicit implementations, so Index and Name are reached only through an
		/// IRT_Data_Generateur reference. They are read-only there and return the values held by
		/// Data_Object_Base.
		/// </summary>
		int IRT_Data_Generateur.Index
		{
			get { return base.Index; }
		}//IRT_Data_Generateur

		string IRT_Data_Generateur.Name
		{
			get { return base.Name; }
		}//IRT_Data_Generateur

		#endregion

		/// <summary>
		/// The NORBEMEX_Data_Generateur view can also write the index and name. It changes the same
		/// base values that the IRT_Data_Generateur view reads.
		/// </summary>
		int NORBEMEX_Data_Generateur.Index 
		{
			get { return base.Index; }
			set  { base.Index = value; }
		}//NORBEMEX_Data_Generateur

		string NORBEMEX_Data_Generateur.Name
		{
			get { return base.Name; }
			set { base.Name = value; }
		}//NORBEMEX_Data_Generateur
	}
}
