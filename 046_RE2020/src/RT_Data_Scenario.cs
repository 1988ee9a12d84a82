/*
 * Describes how a room is occupied and loaded over time, plus a typed list of such descriptions.
 * Each scenario carries maximum values for occupancy and process loads (the Q and W pairs). It
 * also holds six float grids: day-by-hour (7×24) and month-by-week (12×5) profiles for the
 * occupancy rate and for the two process indicators. XmlSerializer cannot write two-dimensional
 * arrays, so each grid is marked XmlIgnore. It is exchanged instead through a string property that
 * Outils_Data converts both ways under the grid's own element name. The collection casts the
 * entries of the base List back to RT_Data_Scenario_Local.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
  /// <summary>
  /// Scénario d'occupation
  /// </summary>
  public class RT_Data_Scenario_Local : RT_Data_Objet_Base
  {
		#region Constructeurs
		public RT_Data_Scenario_Local()
			: base()
      { 
            // Allocates 7 rows (days) by 24 columns (hours), all zero. The month grids below are
            // 12 rows by 5 weeks.
            Ind_Qmax_proc_JourHeure = new float[7,24];
      		Ind_Wmax_proc_JourHeure = new float [7,24];
	     	TxOccJourHeure = new  float[7,24];
        	Ind_Qmax_proc_MoisSemaine = new  float[12,5];
    	  	Ind_Wmax_proc_MoisSemaine = new float[12,5];
	      	TxOccMoisSemaine = new  float[12,5];
                }
		~RT_Data_Scenario_Local()
		{
            Ind_Qmax_proc_JourHeure = null;
            Ind_Wmax_proc_JourHeure = null;
            TxOccJourHeure = null;
            Ind_Qmax_proc_MoisSemaine = null;
            Ind_Wmax_proc_MoisSemaine = null;
            TxOccMoisSemaine = null;
		}
            #endregion
		#region Définition des membres
		public string NomLocal { get; set;}
    /// <summary>
    /// Internal, so XmlSerializer skips it, and hidden from editor completion. It starts at 0.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    internal float puissance_auto_conso=0;
		public float Qmax_occ  { get; set;}  	
		public float Qmax_proc  { get; set;}			
		public float Wmax_occ  { get; set;} 			
		public float Wmax_proc  { get; set;} 			
		/// <summary>
		/// Kept out of XML because a float[,] cannot be serialized. The string property below
		/// carries its content under the same element name.
		/// </summary>
		[XmlIgnore]
		public float [,] TxOccJourHeure { get; set;}
		[XmlElement("TxOccJourHeure")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string TxOccJourHeureDTO
		{
			get
			{
				// Builds a fresh Outils_Data on each read to flatten the grid into text.
				return new Outils_Data().ConvertFloat2DArrayToString(TxOccJourHeure);
			}
			set
			{
				// Replaces the whole array with the parsed one. Its dimensions are whatever the
				// converter returns, so the 7×24 shape set by the constructor is not guaranteed
				// after loading.
				TxOccJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
			}
		}		
		[XmlIgnore]
		public float [,] TxOccMoisSemaine { get; set;}
		[XmlElement("TxOccMoisSemaine")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string TxOccMoisSemaineDTO
		{
			get
			{
				return new Outils_Data().ConvertFloat2DArrayToString(TxOccMoisSemaine);
			}
			set
			{
				TxOccMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
			}
		}				
		/// <summary>
		/// Same pattern as above: the grid is ignored by XmlSerializer and round-trips through the
		/// string property that follows.
		/// </summary>
		[XmlIgnore]
		public float [,] Ind_Qmax_proc_JourHeure { get; set;}
		[XmlElement("Ind_Qmax_proc_JourHeure")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Ind_Qmax_proc_JourHeureDTO
		{
			get
			{
				return new Outils_Data().ConvertFloat2DArrayToString(Ind_Qmax_proc_JourHeure);
			}
			set
			{
				Ind_Qmax_proc_JourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
			}
		}						
		[XmlIgnore]
		public float [,] Ind_Qmax_proc_MoisSemaine { get; set;}
		[XmlElement("Ind_Qmax_proc_MoisSemaine")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Ind_Qmax_proc_MoisSemaineDTO
		{
			get
			{
				return new Outils_Data().ConvertFloat2DArrayToString(Ind_Qmax_proc_MoisSemaine);
			}
			set
			{
				Ind_Qmax_proc_MoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
			}
		}						
		[XmlIgnore]
		public float [,] Ind_Wmax_proc_JourHeure { get; set;}
		[XmlElement("Ind_Wmax_proc_JourHeure")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Ind_Wmax_proc_JourHeureDTO
		{
			get
			{
				return new Outils_Data().ConvertFloat2DArrayToString(Ind_Wmax_proc_JourHeure);
			}
			set
			{
				Ind_Wmax_proc_JourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
			}
		}						
		[XmlIgnore]
		public float [,] Ind_Wmax_proc_MoisSemaine { get; set;}
		[XmlElement("Ind_Wmax_proc_MoisSemaine")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Ind_Wmax_proc_MoisSemaineDTO
		{
			get
			{
				return new Outils_Data().ConvertFloat2DArrayToString(Ind_Wmax_proc_MoisSemaine);
			}
			set
			{
				Ind_Wmax_proc_MoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
			}
		}						
		
    	/// <summary>
    	/// Plain scalars that are serialized directly, with no conversion.
    	/// </summary>
    	public float Rat_loc { get; set;}
      public float N_occ_Nom {get; set;}
		#endregion	



  }

  /// <summary>
  /// Collection des scénarios d'occupation des locaux
  /// </summary>
  public class RT_Data_Scenario_Local_Collection : RT_Data_Base_Collection
  {

    #region  destructeur
    ~RT_Data_Scenario_Local_Collection()
    {
    }
    #endregion


    public  RT_Data_Scenario_Local_Collection()
      : base()
    { }
 
    public RT_Data_Scenario_Local this[int aIndice]
    {
      get
      {
        // An out-of-range index throws, and a non-scenario element in the List throws
        // InvalidCastException.
        return (RT_Data_Scenario_Local)this.List[aIndice];
      }
    }

	 /// <summary>
    /// Ajouter un objet élémentaire dans une Scenario d'occupation
    /// </summary>
    /// <param name="aScenarioLocal">objet Scenario d'occupation</param>
    public void Add(RT_Data_Scenario_Local aScenarioLocal)
    {
      this.List.Add(aScenarioLocal);
    }
  }
}
