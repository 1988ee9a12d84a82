/*
 * Holds the general simulation settings: calculation mode, fictitious cooling flag, sensitivity
 * option and location (department, summer zone, altitude). The building-permit filing date is kept
 * as a DateTime in _dateDepotPC. It is exposed as a yyyy-MM-dd string whose setter accepts only
 * years 2020 to 2040, and whose getter falls back to today's date while the field is unset.
 * GetFormattedDateForXml formats the stored field without that fallback.
 */
using System;
using System.Globalization;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
  /// <summary>
  /// Données générales
  /// </summary>
	public class RT_Data_Simu : RT_Data_Objet_Base
	{
		#region Types énumérés du Niveau Utilisateur
                /// <summary>
                /// Internal fields, so they are neither marked DataMember nor written by
                /// XmlSerializer.
                /// </summary>
                internal E_Mode_de_calcul Mode_Calcul_RT;
                internal E_Type_Etude_Sensibilite Type_Etude_Sensibilite;

		#endregion

    #region Constructeurs
		public RT_Data_Simu() : base()
		{ }
		~RT_Data_Simu()
		{
		}
    #endregion
		#region Définition des membres
      /// <summary>
      /// DateTime.MinValue marks the date as not yet set.
      /// </summary>
      internal DateTime _dateDepotPC = DateTime.MinValue;
		#endregion

		[DataMember, RentaRo_Property(Title = "Mode de calcul en cours", Value = "0")]
    public RT_Mode_de_calcul Mode { get; set; }
		
		[DataMember, RentaRo_Property(Title = "Avec clim fictive ?", Value = "0")]
		public RT_Oui_Non Avec_Clim_Fictive { get; set; }
		
		[DataMember, RentaRo_Property(Title = "Réalisation d'études de sensibilité au niveau du bâtiment", Value = "0")]
		public E_Option_Sensibilite Option_Sensibilite { get; set; }
		
	    #region Localisation
		[DataMember, RentaRo_Group("Localisation")]
		[RentaRo_Property(Title = "Département français", Min = "1", Max = "1000")]
		public RT_Departement Departement { get; set; }
		
		[DataMember, RentaRo_Property(Title = "Zone été (littorale ou intérieure)", Value = "1")]
		public E_Zone_Ete Zone_Ete_Int_Lit { get; set; }
		
		[DataMember, RentaRo_Property(Title = "Altitude", Value = "0")]
		public E_Classe_Altitude Altitude { get; set; }
			
	  /// <summary>
	  /// Date de dépôt du permis de construire
	  /// </summary>
	  [DataMember, RentaRo_Property(Title = "Date de dépôt du permis de construire (YYYY-MM-DD)", Value = "2020-01-01")]
	  public string Date_depot_PC
    {
      get
      {
        // Compares formatted strings, so only the day matters. While unset, the getter returns
        // today's date formatted, without storing it.
        if (_dateDepotPC.ToString("yyyy-MM-dd") == DateTime.MinValue.ToString("yyyy-MM-dd"))
          return DateTime.Today.ToString("yyyy-MM-dd");
        else
          return _dateDepotPC.ToString("yyyy-MM-dd");

      }
      set
      {
        // Parsed with the invariant culture. A malformed string throws FormatException and a null
        // one throws ArgumentNullException, before the year check runs.
        DateTime lDateProvisoire = DateTime.Parse(value, CultureInfo.InvariantCulture);
        if (lDateProvisoire.Year < 2020 || lDateProvisoire.Year > 2040)
            throw new ArgumentOutOfRangeException("date_depot_PC", "The year must be between 2020 and 2040.");
        // Keeps only the date part, dropping any time that was given.
        _dateDepotPC = lDateProvisoire.Date;
				 }
			}

    /// <summary>
    /// Permet d'obtenir la date sous le format attendu pour la génération du XML
    /// </summary>
    /// <returns>Date au format YYYY-MM-DD</returns>
    public string GetFormattedDateForXml()
    {
      // Unlike the Date_depot_PC getter, this has no fallback: an unset field yields
      // DateTime.MinValue formatted.
      return _dateDepotPC.ToString("yyyy-MM-dd");
				}
	    #endregion

	}
}
