/*
 * Building-level result record for XML output: monthly series held as
 * RT_Data_Sortie_Mensuelle_Collection, annual and ratio values as doubles, and a list of zone
 * results. XmlSerializer writes each monthly collection under an element named after its property
 * with one Sortie_Mensuelle child per entry, and the zones under Sortie_Zone_B_Collection with
 * Sortie_Zone_B children. The constructor allocates every collection, so results can be appended
 * without null checks.
 */
namespace RE2020 {
  using System.Collections.Generic;
  using System.Xml.Serialization;
  using GARTARADecoration;

  public class RT_Data_Sortie_Batiment_B : RT_Data_Sortie_Base {

    public double O_SREF { get; set; }
    #region résultats
    /// <summary>
    /// XmlArray without a name uses the property name, here O_B_Ch_mois, as the wrapper;
    /// XmlArrayItem fixes each child's element name and type.
    /// </summary>
    [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
    [XmlArray]
    public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois { get; set; }
    [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
    [XmlArray]
    public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois { get; set; }
    [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
    [XmlArray]
    public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois { get; set; }
    public double O_B_Ch_annuel { get; set; }
    public double O_B_Fr_annuel { get; set; }
    public double O_B_Ecl_annuel { get; set; }

    [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
    [XmlArray]
    public RT_Data_Sortie_Mensuelle_Collection O_Bbio_pts_mois { get; set; }
    public double O_Bbio_pts_annuel { get; set; }
    public double O_Bbio_Max { get; set; }
    public double Ratio_psi { get; set; }
    public double Q4Pa_SPAROI { get; set; }
    public double Q4Pa_SREF { get; set; }

    [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
    [XmlArray]
    public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_pts_mois { get; set; }
    [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
    [XmlArray]
    public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_pts_mois { get; set; }
    [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
    [XmlArray]
    public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_pts_mois { get; set; }
    public double O_B_Ch_pts_annuel { get; set; }
    public double O_B_Fr_pts_annuel { get; set; }
    public double O_B_Ecl_pts_annuel { get; set; }



    /// <summary>
    /// Wrapper named Sortie_Zone_B_Collection instead of the property name; each zone entry carries
    /// its own list of group results.
    /// </summary>
    [XmlArrayItem(ElementName = "Sortie_Zone_B", Type = typeof(RT_Data_Sortie_Zone_B))]
    [XmlArray("Sortie_Zone_B_Collection")]
    public List<RT_Data_Sortie_Zone_B> Data_Sortie_Zone_B_Collection { get; set; }
    #endregion
    /// <summary>
    /// Allocates all seven monthly collections and the zone list; scalar results stay at 0 until
    /// set.
    /// </summary>
    public RT_Data_Sortie_Batiment_B() {
      O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_Ch_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_Fr_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_Ecl_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_Bbio_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();

      Data_Sortie_Zone_B_Collection = new List<RT_Data_Sortie_Zone_B>();
    }
    ~RT_Data_Sortie_Batiment_B() {
      
    }
  }

}
