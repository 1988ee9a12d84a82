/*
 * Zone-level result record sitting between RT_Data_Sortie_Batiment_B and RT_Data_Sortie_Groupe_B:
 * surfaces, usage, monthly series with annual totals, many area and loss values as doubles, and
 * the list of group results. Monthly collections are written as XML arrays of Sortie_Mensuelle
 * elements and groups under Sortie_Groupe_B_Collection. The constructor allocates those
 * collections so results can be appended without null checks.
 */
namespace RE2020 {
  using System.Collections.Generic;
  using System.Xml.Serialization;
  using GARTARADecoration;
  using RE2020.Services.Typologie;

  public class RT_Data_Sortie_Zone_B : RT_Data_Sortie_Base {
    /// <summary>
    /// Internal field, so XmlSerializer does not write it; the constructor leaves it null until
    /// assigned.
    /// </summary>
    internal Typologie_Base  Typologie;
    public double O_SREF { get; set; }
    public double O_SHAB { get; set; }
    public double O_SU { get; set; }
    public RT_Usage Usage { get; set; }


    /// <summary>
    /// Allocates the five monthly collections and the group list; the doubles remain 0 until
    /// filled.
    /// </summary>
    public RT_Data_Sortie_Zone_B() {
      O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_ECS_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_Bbio_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();

      Data_Sortie_Groupe_B_Collection = new List<RT_Data_Sortie_Groupe_B>();
    }
    #region résultats
    public double O_Bbio_Max { get; set; }

    /// <summary>
    /// XmlArray without a name wraps the entries in an element named after the property.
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
    [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
    [XmlArray]
    public RT_Data_Sortie_Mensuelle_Collection O_B_ECS_mois { get; set; }

    public double O_B_Ch_annuel { get; set; }
    public double O_B_Fr_annuel { get; set; }
    public double O_B_Ecl_annuel { get; set; }
    public double O_B_ECS_annuel { get; set; }


    [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
    [XmlArray]
    public RT_Data_Sortie_Mensuelle_Collection O_Bbio_pts_mois { get; set; }
    public double O_Bbio_pts_annuel { get; set; }
    public double Q4Pa_SPAROI { get; set; }
    public double Q4Pa_SREF { get; set; }

    /// <summary>
    /// Several quantities also appear with a _Surf suffix below; both forms are plain doubles and
    /// nothing here derives one from the other.
    /// </summary>
    public double A_opv { get; set; }
    public double A_ophh { get; set; }
    public double A_ophb { get; set; }
    public double A_baies { get; set; }
    public double Part_baies_sud { get; set; }
    public double Part_baies_nord { get; set; }
    public double Part_baies_ouest { get; set; }
    public double Part_baies_est { get; set; }
    public double Part_baies_horiz { get; set; }
    public double A_T { get; set; }
    public double A_T_perm { get; set; }
    public double L_PT { get; set; }

    public double A_opv_Surf { get; set; }
    public double A_ophh_Surf { get; set; }
    public double A_ophb_Surf { get; set; }
    public double A_baies_Surf { get; set; }
    public double A_T_Surf { get; set; }
    public double A_T_perm_Surf { get; set; }
    public double L_PT_Surf { get; set; }
    public double Hg_es_hiver { get; set; }
    public double H_Th_op { get; set; }
    public double H_Th_opv { get; set; }
    public double H_Th_ophh { get; set; }
    public double H_Th_ophb { get; set; }
    public double H_Th_PT { get; set; }
    public double H_Vent_Hiver { get; set; }
    public double H_V_Def_Hiver { get; set; }

    /// <summary>
    /// Wrapper Sortie_Groupe_B_Collection holds one Sortie_Groupe_B per entry, each carrying its
    /// own glazing list.
    /// </summary>
    [XmlArrayItem(ElementName = "Sortie_Groupe_B", Type = typeof(RT_Data_Sortie_Groupe_B))]
    [XmlArray("Sortie_Groupe_B_Collection")]
    public List<RT_Data_Sortie_Groupe_B> Data_Sortie_Groupe_B_Collection { get; set; }
    #endregion

  }

}
