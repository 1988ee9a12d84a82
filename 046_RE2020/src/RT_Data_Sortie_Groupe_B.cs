/*
 * Group-level result record: surfaces, category, a yes/no flag, monthly series with their annual
 * doubles, hour counts, glazing shares, and lists of glazing and opaque-wall results. It is held
 * in RT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection. The constructor allocates the five
 * monthly collections and both child lists but leaves Data_PostTraitement_Collection null.
 */
namespace RE2020 {
  using System.Collections.Generic;
  using System.Xml.Serialization;
  using GARTARADecoration;
  using RE2020.Core.Engine;


  public class RT_Data_Sortie_Groupe_B : RT_Data_Sortie_Base {

    /// <summary>
    /// Non-public field, so XmlSerializer skips it; pairs each IRT_Data_PostTraitement with a
    /// COMETH_Objet and stays null until assigned, since the constructor does not allocate it.
    /// </summary>
    internal List<System.Tuple< IRT_Data_PostTraitement , COMETH_Objet> > Data_PostTraitement_Collection;

    public double O_SREF { get; set; }
    public double O_SHAB { get; set; }
    public double O_SU { get; set; }
    public E_Categorie_CE Categorie_CE { get; set; }
    public RT_Oui_Non Is_Climatise { get; set; }

    /// <summary>
    /// Allocating here lets results be appended directly; scalars start at 0 and the bool flags at
    /// false.
    /// </summary>
    public RT_Data_Sortie_Groupe_B() {
      O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_B_ECS_mois = new RT_Data_Sortie_Mensuelle_Collection();
      O_Bbio_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();
      Data_Sortie_Baie_B_Collection = new List<RT_Data_Sortie_Baie_B>();
      Data_Sortie_Paroi_Opaque_B_Collection = new List<RT_Data_Sortie_Paroi_Opaque_B>();
    }
    ~RT_Data_Sortie_Groupe_B() {
      
    }
    #region résultats
    public double O_Bbio_Max { get; set; }
    public double O_Mbgeo { get; set; }
    public double O_Mbcombles { get; set; }
    public double O_Mbsurf_moy { get; set; }
    public double O_Mbsurf_tot { get; set; }
    public double O_Mbbruit { get; set; }
    public double O_Mbhsp { get; set; }
    /// <summary>
    /// Written under its property name, one Sortie_Mensuelle element of type
    /// RT_Data_Sortie_Mensuelle per entry.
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

    /// <summary>
    /// Three separate flags; nothing here keeps them exclusive, so more than one can be true.
    /// </summary>
    public bool Grp_Acces_Total { get; set; }
    public bool Grp_Acces_Mixte { get; set; }
    public bool Grp_Sans_Acces { get; set; }

    public double Nbh_Occ_Einat_Sup { get; set; }
    public double Nbh_Occ_Einat_Inf { get; set; }
    public double Nbh_Occ_Nuit { get; set; }
    public double Nbh_Ecl_Non_Aut { get; set; }
    public double Taux_Occ_Einat_Sup { get; set; }

    /// <summary>
    /// Written under Sortie_Baie_B_Collection, one Sortie_Baie_B child per entry.
    /// </summary>
    [XmlArrayItem(ElementName = "Sortie_Baie_B", Type = typeof(RT_Data_Sortie_Baie_B))]
    [XmlArray("Sortie_Baie_B_Collection")]
    public List<RT_Data_Sortie_Baie_B> Data_Sortie_Baie_B_Collection { get; set; }
    /// <summary>
    /// XmlIgnore keeps wall results out of XML, so they exist in memory only and do not survive a
    /// serialize and deserialize round trip.
    /// </summary>
    [XmlIgnore]
    public List<RT_Data_Sortie_Paroi_Opaque_B> Data_Sortie_Paroi_Opaque_B_Collection { get; set; }

    public double A_baies { get; set; }
    public double Part_baies_sud { get; set; }
    public double Part_baies_nord { get; set; }
    public double Part_baies_ouest { get; set; }
    public double Part_baies_est { get; set; }
    public double Part_baies_horiz { get; set; }

    #endregion

  }

}
