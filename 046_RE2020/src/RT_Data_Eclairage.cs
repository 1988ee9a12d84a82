/*
 * Holds the lighting inputs of one zone and a typed list of such records. RT_Data_Eclairage is a
 * flat data object. It stores the installed and auxiliary lighting power, the control and dimming
 * modes, the usable-area and daylight ratios, and the required illuminance and lamp efficacy. It
 * also holds one room-type enum for each kind of building use. Its copy constructor duplicates the
 * Index and every listed property one by one. RT_Data_Eclairage_Collection stores records through
 * the base class's List and casts them back to RT_Data_Eclairage on read, so its Add and indexer
 * work on the same store.
 */
using System;
using System.ComponentModel.Design;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// REC de l'éclairage pour une zone donnée
	/// afin de déterminer les besoins de chalffage et de climatisation
	/// </summary>
	public class RT_Data_Eclairage : RT_Data_Objet_Base
	{

		#region Constructeurs
		/// <summary>
		/// Assigns nothing itself, so any starting values come from the base constructor or from
		/// the C# defaults (0 for doubles, the zero member for enums); the Value texts in the
		/// attributes are not applied here.
		/// </summary>
		public RT_Data_Eclairage() : base()
		{ }

		/// <summary>
		/// Copy constructor: the base's parameterless constructor runs implicitly first, then every
		/// field is copied one by one. All copied members are doubles or enums, so the copy shares
		/// no state with the source. A null aSource throws NullReferenceException on the first
		/// read. Any property added to the class must also be added here, or copies silently fall
		/// back to defaults for it.
		/// </summary>
		public RT_Data_Eclairage(RT_Data_Eclairage aSource)
		{
			// Index belongs to the base class and is copied so the duplicate carries the same
			// Index as its source.
			Index = aSource.Index;
			
			// Power values in W/m2: the total installed power and the auxiliary part for ballasts
			// and control devices.
			Pecl_tot = aSource.Pecl_tot;
			Pecl_aux = aSource.Pecl_aux;
			Grad_Ecl = aSource.Grad_Ecl;
			Gest_Ecl = aSource.Gest_Ecl;
			Rat_local = aSource.Rat_local;
      // Daylight share and its fractionation mode are copied together with the dimming settings
      // they relate to.
      Ratio_ecl_nat=aSource.Ratio_ecl_nat;
      Fr_Grad_Ecl=aSource.Fr_Grad_Ecl;
			Eff_immo_projet = aSource.Eff_immo_projet;
			// Every building-use enum is copied, whichever one actually applies to the zone, so a
			// copy keeps all of them.
			Locaux_Bureau = aSource.Locaux_Bureau;
			Locaux_Creche_Garderie_Pouponieres = aSource.Locaux_Creche_Garderie_Pouponieres;
			Locaux_Enseignement_Primaire = aSource.Locaux_Enseignement_Primaire;
			Locaux_Secondaire_Jour = aSource.Locaux_Secondaire_Jour;
			Locaux_Residence_Medicalisee = aSource.Locaux_Residence_Medicalisee;
			Locaux_Mediatheque = aSource.Locaux_Mediatheque;
			Locaux_Universite = aSource.Locaux_Universite;
			Locaux_Hotel_1etoile_Nuit = aSource.Locaux_Hotel_1etoile_Nuit;
			Locaux_Hotel_2etoile_Nuit = aSource.Locaux_Hotel_2etoile_Nuit;
			Locaux_Hotel_3etoile_Nuit = aSource.Locaux_Hotel_3etoile_Nuit;
			Locaux_Hotel_4etoile_Nuit = aSource.Locaux_Hotel_4etoile_Nuit;
			Locaux_Hotel_1_ou_2etoiles_Jour = aSource.Locaux_Hotel_1_ou_2etoiles_Jour;
			Locaux_Hotel_3_ou_4etoiles_Jour = aSource.Locaux_Hotel_3_ou_4etoiles_Jour;
			Locaux_Restaurant_1_Repas_5_7 = aSource.Locaux_Restaurant_1_Repas_5_7;
			Locaux_Restaurant_2_Repas_jour_6_7 = aSource.Locaux_Restaurant_2_Repas_jour_6_7;
			Locaux_Restaurant_2_Repas_jour_7_7 = aSource.Locaux_Restaurant_2_Repas_jour_7_7;
			Locaux_Restaurant_3_Repas_jour_5_7 = aSource.Locaux_Restaurant_3_Repas_jour_5_7;
			Locaux_Restauration_Continue = aSource.Locaux_Restauration_Continue;
			Locaux_Commerce_Magazin_ZI = aSource.Locaux_Commerce_Magazin_ZI;
			Locaux_Vestiaires = aSource.Locaux_Vestiaires;
			Locaux_Gymnase_municipal_scolaire = aSource.Locaux_Gymnase_municipal_scolaire;
			Locaux_Gymnase_salle_de_sport_prive = aSource.Locaux_Gymnase_salle_de_sport_prive;
			Locaux_Hopital_partie_nuit = aSource.Locaux_Hopital_partie_nuit;
			Locaux_Hopital_partie_jour = aSource.Locaux_Hopital_partie_jour;
			Locaux_Transport_Aerogare = aSource.Locaux_Transport_Aerogare;
			Locaux_Industrie_3_8 = aSource.Locaux_Industrie_3_8;
			Locaux_Industrie_8h_18 = aSource.Locaux_Industrie_8h_18;
			// The order of these assignments does not matter: they are plain auto-property setters
			// with no side effects shown here.
			Eiproj = aSource.Eiproj;
    			Eff_ecl_immo_projet = aSource.Eff_ecl_immo_projet;
		}

		#endregion

		#region Enumère les variables d'entrée/sortie additionnelles pour l'éclairage

		/// <summary>
		/// Each building use has its own enum type, so values cannot be moved from one of these
		/// properties to another. All of them carry the same title and the default text "1".
		/// </summary>
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Bureau Locaux_Bureau { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Creche_Garderie_Pouponieres Locaux_Creche_Garderie_Pouponieres { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Enseignement_Primaire Locaux_Enseignement_Primaire { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Mediatheque Locaux_Mediatheque { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Residence_Medicalisee Locaux_Residence_Medicalisee { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Universite Locaux_Universite { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Secondaire_Jour Locaux_Secondaire_Jour { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Hotel_1etoile_Nuit Locaux_Hotel_1etoile_Nuit { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Hotel_2etoile_Nuit Locaux_Hotel_2etoile_Nuit { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Hotel_3etoile_Nuit Locaux_Hotel_3etoile_Nuit { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Hotel_4etoile_Nuit Locaux_Hotel_4etoile_Nuit { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Hotel_1_ou_2etoiles_Jour Locaux_Hotel_1_ou_2etoiles_Jour { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Hotel_3_ou_4etoiles_Jour Locaux_Hotel_3_ou_4etoiles_Jour { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Restaurant_1_Repas_5_7 Locaux_Restaurant_1_Repas_5_7 { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Restaurant_2_Repas_jour_6_7 Locaux_Restaurant_2_Repas_jour_6_7 { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Restaurant_2_Repas_jour_7_7 Locaux_Restaurant_2_Repas_jour_7_7 { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Restaurant_3_Repas_jour_5_7 Locaux_Restaurant_3_Repas_jour_5_7 { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Restauration_Continue Locaux_Restauration_Continue { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Commerce_Magazin_ZI Locaux_Commerce_Magazin_ZI { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Vestiaires Locaux_Vestiaires { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Gymnase_municipal_scolaire Locaux_Gymnase_municipal_scolaire { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Gymnase_salle_de_sport_prive Locaux_Gymnase_salle_de_sport_prive { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Hopital_partie_nuit Locaux_Hopital_partie_nuit { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Hopital_partie_jour Locaux_Hopital_partie_jour { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Transport_Aerogare Locaux_Transport_Aerogare { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Industrie_3_8 Locaux_Industrie_3_8 { get; set; }
		[DataMember, RentaRo_Property(Title = "Type du local", Value = "1")]
		public E_Locaux_Industrie_8h_18 Locaux_Industrie_8h_18 { get; set; }
		/// <summary>
		/// The Min given in the attribute is metadata only; the auto-property setter accepts
		/// negative values.
		/// </summary>
		[DataMember, RentaRo_Property(Title = "Eclairement requis du projet", Unit = "Lux", Value = "0", Min = "0")]
  		public double Eiproj { get; set; }
		/// <summary>
		/// The range 0 to 1 is declared in the attribute but not enforced by the setter.
		/// </summary>
		[DataMember, RentaRo_Property(Title = "Ratio de surface utile du local", Value = "0", Min = "0", Max = "1")]
		public double Rat_local { get; set; }
		/// <summary>
		/// The share of the room that has access to daylight, also declared between 0 and 1 and not
		/// checked on assignment.
		/// </summary>
		[DataMember, RentaRo_Property(Title = "Part du local ayant acces à la lumière naturelle", Value = "0", Min = "0", Max = "1")]
		public double Ratio_ecl_nat { get; set; }
		[DataMember, RentaRo_Property(Title = "Fractionnement du type de gestion en fonction de l'éclairement naturel", Value = "1")]
		public E_Fr_Grad_ecl Fr_Grad_Ecl { get; set; }
		[DataMember, RentaRo_Property(Title = "Efficacité lumineuse des lampes de l’éclairage immobilier du projet", Value = "0")]
		public E_Lampes Eff_immo_projet { get; set; }
		/// <summary>
		/// Expressed per 100 lux: by its unit, a value of 2 with Eiproj at 500 lux corresponds to 2
		/// × 500 / 100 = 10 W/m2. That link is not computed in this class.
		/// </summary>
		[DataMember, RentaRo_Property(Title = "Densité lumineuse de l'éclairage immobilier du projet pour les locaux de bureau", Unit = "W/m2/100lux", Value = "0")]
		public double Eff_ecl_immo_projet { get; set; }

		/// <summary>
		/// Puissance totale d'éclairage installée dans le local pour les calculs basés sur Th-C.
		/// </summary>
		[RentaRo_Group("Dimensionnement de l'eclairage")]
		[DataMember, RentaRo_Property(Title = "Puissance totale d'éclairage installée dans le local pour les calculs basés sur Th-C (lampes allumées, appareillages d'alimentaton et periphérique de gestion)", Unit = "W/m2", Value = "0", Min = "0")]
		public double Pecl_tot { get; set; }
		/// <summary>
		/// Puissance totale des appareillages et périphériques de gestion de l'eclairage artificiel dans le local
		/// </summary>
		[DataMember, RentaRo_Property(Title = "Puissance totale des appareillages et périphériques de gestion de l'eclairage artificiel dans le local", Unit = "W/m2", Value = "0", Min = "0")]
		public double Pecl_aux { get; set; }
		/// <summary>
		/// Mode de commande de l'éclairage
		/// </summary>
		[RentaRo_Group("Paramètres de gestion de l'éclairage")]
		[DataMember, RentaRo_Property(Title = "Mode de commande de l'éclairage", Value = "1")]
		public E_Gest_Ecl Gest_Ecl { get; set; }
		/// <summary>
		/// Type de régulation de l'éclairage
		/// </summary>
		[DataMember, RentaRo_Property(Title = "Type de régulation de l'éclairage", Value = "0")]
		public E_Grad_Ecl Grad_Ecl { get; set; }

		#endregion
  }

	/// <summary>
  /// Collection de données d'éclairage
  /// </summary>
  public class RT_Data_Eclairage_Collection : RT_Data_Base_Collection
  {
    #region  destructeur
    ~ RT_Data_Eclairage_Collection()
    {
    }
    #endregion

    /// <summary>
    /// Constructeur par défaut
    /// </summary>
    public RT_Data_Eclairage_Collection()
      : base()
    { }

    /// <summary>
    /// Accesseur
    /// </summary>
    /// <param name="aIndice">indice</param>
    /// <returns>Référence sur la donnée d'éclairage contenu dans la collection</returns>
    public RT_Data_Eclairage this[int aIndice]
    {
      // Reads the element straight from the base List. An out-of-range index throws, and a stored
      // element of another type throws InvalidCastException on the cast.
      get
      {
        return (RT_Data_Eclairage)this.List[aIndice];
      }
    }

    /// <summary>
    /// Ajouter un objet d'éclairage dans la liste d'éclairage
    /// </summary>
    /// <param name="aEclairage">objet objet d'éclairage</param>
    public void Add(RT_Data_Eclairage aEclairage)
    {
      // Goes through the same List that the indexer reads, so records added here are the ones the
      // typed indexer can cast back.
      this.List.Add(aEclairage);
    }
  }
}
