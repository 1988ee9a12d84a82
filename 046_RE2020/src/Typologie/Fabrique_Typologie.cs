using RE2020.Extensions;

namespace RE2020.Typologie
{
	#region Fabrique

	/// <summary>
	///  Definition de la classe Fabrique_Typologie
	/// </summary>
	internal class Fabrique_Typologie
	{
		/// <summary>
		/// Initialisation du constructeur
		/// </summary>
        public Fabrique_Typologie() { }
		
		#region Creation des typologies

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Aeroport
		/// </summary>
		private Typologie_Base Create_Aeroport()
		{
			// Create returns a new instance of this for RT_Usage.Aeroport and then sets Usage on
			// it, so none of these helpers sets it.
			return new Typologie_Aeroport();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Hopital_Jour
		/// </summary>
		private Typologie_Base Create_Hopital_partie_jour()
		{
			// Create returns a new instance of this day-part profile for RT_Usage.HopitalRes.
			return new Typologie_Hopital_Jour();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Hopital_Nuit
		/// </summary>
		private Typologie_Base Create_Hopital_partie_nuit()
		{
		   // Create returns a new instance of this night-part profile for RT_Usage.HopitalPC.
		   return new Typologie_Hopital_Nuit();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Centre_Commerciel_Magasin_ZI
		/// </summary>
		private Typologie_Base Create_CC_Magazin_ZI()
		{
			// Create returns a new instance of this profile for RT_Usage.CC_Magazin_ZI.
			return new Typologie_Centre_Commerciel_Magasin_ZI();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Restaurant_Scolaire_3_Repas_jour_5_7
		/// </summary>
		private Typologie_Base Create_Restauration_3RJ57()
		{
			// Create returns a new instance of this profile for
			// RT_Usage.Restauration_3RJ57_Scolaire.
			return new Typologie_Restaurant_Scolaire_3_Repas_jour_5_7();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Restaurant_2_Repas_jour_6_7
		/// </summary>
		private Typologie_Base Create_Restauration_2RJ67()
		{
			// Create returns a new instance of this profile for RT_Usage.Restauration_2RJ67.
			return new Typologie_Restaurant_2_Repas_jour_6_7();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Restaurant_2_repas_jour_7_7
		/// </summary>
		private Typologie_Base Create_Restauration_2RJ77()
		{
			// Create returns a new instance of this profile for RT_Usage.Restauration_2RJ77.
			return new Typologie_Restaurant_2_repas_jour_7_7();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Restaurant_1_Repas_jour_5_7
		/// </summary>
		private Typologie_Base Create_Restauration_1RJ57()
		{
			// Create returns a new instance of this profile for RT_Usage.Restauration_1RJ57.
			return new Typologie_Restaurant_1_Repas_jour_5_7();
		}
		
		/// <summary>
		/// Fonction de construction de l'objet Typologie_Restaurant_Scolaire_1_Repas_jour_5_7
		/// </summary>
		private Typologie_Base Create_Restauration_Scolaire_1RJ57()
		{
			// Create returns a new instance of this profile for
			// RT_Usage.Restauration_1RJ57_Scolaire.
			return new Typologie_Restaurant_Scolaire_1_Repas_jour_5_7();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Restauration_Continue
		/// </summary>
		private Typologie_Base Create_Restauration_Continue()
		{
			// Create returns a new instance of this profile for RT_Usage.RestaurationC.
			return new Typologie_Restauration_Continue();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Immeuble_bureaux
		/// </summary>
		private Typologie_Base Create_Immeuble_bureau()
		{
			// Create returns a new instance of this profile for RT_Usage.ImmMixteBurCC.
			return new Typologie_Immeuble_bureaux();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Hotel_3s_4s_5s_Jour
		/// </summary>
		private Typologie_Base Create_hotel_3s_4s_5s_jour()
		{
			// Create returns a new instance of this day profile for RT_Usage.HotelPC345s.
			return new Typologie_Hotel_3s_4s_5s_Jour();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Hotel_1s_2s_Jour
		/// </summary>
		private Typologie_Base Create_hotel_1s_2s_jour()
		{
			// Create returns a new instance of this day profile for RT_Usage.HotelPC12s.
			return new Typologie_Hotel_1s_2s_jour();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Hotel_3s_4s_5s_Nuit
		/// </summary>
		private Typologie_Base Create_hotel_3s_4s_5s_nuit()
		{
			// Create returns a new instance of this night profile for RT_Usage.HotelRes345s.
			return new Typologie_Hotel_3s_4s_5s_Nuit();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Hotel_1s_2s_Nuit
		/// </summary>
		private Typologie_Base Create_hotel_1s_2s_nuit()
		{
			// Create returns a new instance of this night profile for RT_Usage.HotelRes12s.
			return new Typologie_Hotel_1s_2s_Nuit();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Universite
		/// </summary>
		private Typologie_Base Create_Universite()
		{
			// Create returns a new instance of this profile for RT_Usage.Universite.
			return new Typologie_Universite();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Secondaire_Jour
		/// </summary>
		private Typologie_Base Create_Secondaire_jour()
		{
			// Create returns a new instance of this profile for RT_Usage.EnseignSecond.
			return new Typologie_Secondaire_Jour();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Primaire
		/// </summary>
		private Typologie_Base Create_Primaire()
		{
			// Create returns a new instance of this profile for RT_Usage.EnseignPrim.
			return new Typologie_Primaire();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Creche_Guarderie
		/// </summary>
		private Typologie_Base Create_Creche()
		{
			// Create returns a new instance of this profile for RT_Usage.Creche_Garderie.
			return new Typologie_Creche_Guarderie();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Residentiel_Collectif
		/// </summary>
		private Typologie_Base Create_Residentiel_Coll()
		{
			// Create returns a new instance of this profile for RT_Usage.ImmMixteResCC.
			return new Typologie_Residentiel_Collectif();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Maison_Individuelle
		/// </summary>
		private Typologie_Base Create_Maison_Indiv()
		{
			// Create returns a new instance of this profile for RT_Usage.MaisonIndiv.
			return new Typologie_Maison_Individuelle();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Industrie_3_8h_7j_7
		/// </summary>
		private Typologie_Base Create_Industrie3_8h_7j_7()
		{
			// Create returns a new instance of this profile for RT_Usage.IndusticLourde.
			return new Typologie_Industrie_3_8h_7j_7();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Industrie_Autre
		/// </summary>
		private Typologie_Base Create_Industrie_Autre()
		{
			// Create returns a new instance of this profile for RT_Usage.IndusticLegere.
			return new Typologie_Industrie_Autre();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Gymnase
		/// </summary>
		private Typologie_Base Create_Gymnase()
		{
			// Create returns a new instance of this profile for RT_Usage.Gymnase.
			return new Typologie_Gymnase();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Residence_Medicalisee
		/// </summary>
		private Typologie_Base Create_Residence_Medicalisee()
		{
			// Create returns a new instance of this profile for RT_Usage.ResidentielHospital.
			return new Typologie_Residence_Medicalisee();
		}

		/// <summary>
		/// Fonction de construction de l'objet Typologie_Mediatheque
		/// </summary>
		private Typologie_Base Create_Mediatheque()
		{
			// Create returns a new instance of this profile for RT_Usage.EnseignTP_Biblio.
			return new Typologie_Mediatheque();
		}
		
		/// <summary>
		/// Fonction de construction de l'objet Typologie_Vestiaires
		/// </summary>
		private Typologie_Base Create_Vestiaires()
		{
		   // Create returns a new instance of this profile for RT_Usage.Vestiaires. No profile is
		   // shared between calls, and any usage not listed in Create throws InputDataException.
		   return new Typologie_Vestiaires();
		}
		#endregion

		/// <summary>
		/// Fonction de construction de l'objet Typologie
		/// </summary>
		/// <param name="aUsage">Usage</param>
		/// <returns>Objet Typologie</returns>
		public Typologie_Base Create(RT_Usage aUsage)
		{
			// Declaration d'une variable de classe Typologie_Base déclarée null
			Typologie_Base lTypologie = null;

		   // Si l'usage est égal à MaisonIndiv
			if (aUsage == RT_Usage.MaisonIndiv)
				lTypologie = lTypologie = Create_Maison_Indiv();

			// Si l'usage est égal à ImmMixteResCC
			else if (aUsage == RT_Usage.ImmMixteResCC)
				lTypologie = Create_Residentiel_Coll();

			// Si l'usage est égal à ImmMixteBurCC
			else if (aUsage == RT_Usage.ImmMixteBurCC)
				lTypologie = Create_Immeuble_bureau();

			// Si l'usage est égal à EnseignPrim
			else if (aUsage == RT_Usage.EnseignPrim)
				lTypologie = Create_Primaire();

			// Si l'usage est égal à EnseignSecond
			else if (aUsage == RT_Usage.EnseignSecond)
				lTypologie = Create_Secondaire_jour();

			// Si l'usage est égal à HotelRes12s
			else if (aUsage == RT_Usage.HotelRes12s)
				lTypologie = Create_hotel_1s_2s_nuit();

			// Si l'usage est égal à EnseignTP_Biblio
			else if (aUsage == RT_Usage.EnseignTP_Biblio)
				lTypologie = Create_Mediatheque();

			// Si l'usage est égal à HotelRes345s
			else if (aUsage == RT_Usage.HotelRes345s)
				lTypologie = Create_hotel_3s_4s_5s_nuit();

			// Si l'usage est égal à ResidentielHospital
			else if (aUsage == RT_Usage.ResidentielHospital)
				lTypologie = Create_Residence_Medicalisee();

			// Si l'usage est égal à HotelPC12s
			else if (aUsage == RT_Usage.HotelPC12s)
				lTypologie = Create_hotel_1s_2s_jour();

			// Si l'usage est égal à HotelPC345s
			else if (aUsage == RT_Usage.HotelPC345s)
				lTypologie = Create_hotel_3s_4s_5s_jour();

			// Si l'usage est égal à RestaurationC
			else if (aUsage == RT_Usage.RestaurationC)
				lTypologie = Create_Restauration_Continue();

			// Si l'usage est égal à Restauration_1RJ57
			else if (aUsage == RT_Usage.Restauration_1RJ57)
				lTypologie = Create_Restauration_1RJ57();

			// Si l'usage est égal à Restauration_1RJ57_Scolaire
			else if (aUsage == RT_Usage.Restauration_1RJ57_Scolaire)
				lTypologie = Create_Restauration_Scolaire_1RJ57();

			// Si l'usage est égal à Restauration_2RJ77
			else if (aUsage == RT_Usage.Restauration_2RJ77)
				lTypologie = Create_Restauration_2RJ77();

			// Si l'usage est égal à Restauration_2RJ67
			else if (aUsage == RT_Usage.Restauration_2RJ67)
				lTypologie = Create_Restauration_2RJ67();

			// Si l'usage est égal à Restauration_3RJ57_Scolaire
			else if (aUsage == RT_Usage.Restauration_3RJ57_Scolaire)
				lTypologie = Create_Restauration_3RJ57();

			// Si l'usage est égal à CC_Magazin_ZI
			else if (aUsage == RT_Usage.CC_Magazin_ZI)
				lTypologie = Create_CC_Magazin_ZI();

			// Si l'usage est égal à Creche_Garderie
			else if (aUsage == RT_Usage.Creche_Garderie)
				lTypologie = Create_Creche();

			// Si l'usage est égal à Vestiaires
			else if (aUsage == RT_Usage.Vestiaires)
				lTypologie = Create_Vestiaires();

			// Si l'usage est égal à IndusticLourde
			else if  (aUsage == RT_Usage.IndusticLourde)
				lTypologie = Create_Industrie3_8h_7j_7();

			// Si l'usage est égal à IndusticLegere
			else if (aUsage == RT_Usage.IndusticLegere)
				lTypologie = Create_Industrie_Autre();

			// Si l'usage est égal à HopitalPC
			else if (aUsage == RT_Usage.HopitalPC)
				lTypologie = Create_Hopital_partie_nuit();

			// Si l'usage est égal à HopitalRes
			else if (aUsage == RT_Usage.HopitalRes)
				lTypologie = Create_Hopital_partie_jour();

			// Si l'usage est égal à Universite
			else if(aUsage == RT_Usage.Universite)
				lTypologie = Create_Universite();

			// Si l'usage est égal à Aeroport
			else if(aUsage == RT_Usage.Aeroport)
				lTypologie = Create_Aeroport();

			// Si l'usage est égal à Gymnase
			else if(aUsage == RT_Usage.Gymnase)
				lTypologie = Create_Gymnase();

			// Usage non reconnu
			else
				throw (new InputDataException("L'usage " + aUsage.ToString() + "n'est pas connu par le moteur ThBCE 2012"));

			// definition de l'usage de l'objet lTypologie avec la valeur aUsage
			lTypologie.Usage = aUsage;

			// Retourne lTypologie
			return lTypologie;
		}
	}
	#endregion
}
