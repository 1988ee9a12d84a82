/*
 * Holds per-zone scenario input: six float thresholds, a few scalars, and fourteen float matrices
 * each exposed twice, once as the array and once as a string property converted through
 * Outils_Data on every get and set. The constructor allocates twelve of the matrices zero-filled,
 * day-by-hour ones at 7 rows by 24 columns and month-by-week ones at 12 by 5.
 * Scenario_Local_Collection starts as an empty collection, so a new instance can be filled cell by
 * cell.
 */
namespace RE2020 {
  using GARTARADecoration;
  using System.Xml.Serialization;

  internal class RT_Data_Scenario_Zone : RT_Data_Objet_Base {

    public  RT_Usage ChoixMatriceScenario { get; set; }

    #region Scénario de bases
    /// <summary>
    /// Six independent floats defaulting to 0; nothing here checks or relates them.
    /// </summary>
    public  float theta_iich_Plus { get; set; }
    public  float theta_iifr_Plus { get; set; }
    public  float theta_iich_zero { get; set; }
    public  float theta_iifr_zero { get; set; }
    public  float theta_iich_moins { get; set; }
    public  float theta_iifr_moins { get; set; }

    public  float[,] IndChaudJourHeure { get; set; }
    /// <summary>
    /// Each get builds a fresh string from the current array and each set replaces the array with
    /// one parsed from the string, so after a set the dimensions follow the string, not the 7 by 24
    /// from the constructor.
    /// </summary>
    public string IndChaudJourHeureDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndChaudJourHeure);
      set => IndChaudJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
    }

    /// <summary>
    /// Allocated at 12 rows by 5 columns, 60 cells, by the constructor.
    /// </summary>
    public  float[,] IndChaudMoisSemaine { get; set; }

    public string IndChaudMoisSemaineDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndChaudMoisSemaine);
      set => IndChaudMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] IndFroidJourHeure { get; set; }

    public string IndFroidJourHeureDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndFroidJourHeure);
      set => IndFroidJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] IndFroidMoisSemaine { get; set; }

    public string IndFroidMoisSemaineDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndFroidMoisSemaine);
      set => IndFroidMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] OccZoneJourHeure { get; set; }

    public string OccZoneJourHeureDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(OccZoneJourHeure);
      set => OccZoneJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] OccZoneMoisSemaine { get; set; }

    public string OccZoneMoisSemaineDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(OccZoneMoisSemaine);
      set => OccZoneMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    /// <summary>
    /// The constructor does not allocate either MobZone matrix, so both stay null until assigned
    /// directly or through their string form.
    /// </summary>
    public  float[,] MobZoneJourHeure { get; set; }

    public string MobZoneJourHeureDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(MobZoneJourHeure);
      set => MobZoneJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] MobZoneMoisSemaine { get; set; }

    public string MobZoneMoisSemaineDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(MobZoneMoisSemaine);
      set => MobZoneMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] IndVentJourHeure { get; set; }

    public string IndVentJourHeureDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndVentJourHeure);
      set => IndVentJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] IndVentMoisSemaine { get; set; }

    public string IndVentMoisSemaineDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndVentMoisSemaine);
      set => IndVentMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] IndEclairageJourHeure { get; set; }

    public string IndEclairageJourHeureDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndEclairageJourHeure);
      set => IndEclairageJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] IndEclairageMoisSemaine { get; set; }

    public string IndEclairageMoisSemaineDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndEclairageMoisSemaine);
      set => IndEclairageMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    /// <summary>
    /// Plain scalars defaulting to 0, unlike the matrices beside them.
    /// </summary>
    public  float ECS_Nocc { get; set; }
    public  float ECS_L_Semaine_Unite { get; set; }
    public  float[,] IndECSJourHeure { get; set; }

    public string IndECSJourHeureDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndECSJourHeure);
      set => IndECSJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public  float[,] IndECSMoisSemaine { get; set; }

    public string IndECSMoisSemaineDTO {
      get => new Outils_Data().ConvertFloat2DArrayToString(IndECSMoisSemaine);
      set => IndECSMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
    }
    public float Nocc_Custom { get; set; }
    /// <summary>
    /// Initialized inline, so it is not null after construction even though the constructor body
    /// does not touch it.
    /// </summary>
    public RT_Data_Scenario_Local_Collection Scenario_Local_Collection { get; set; } = new RT_Data_Scenario_Local_Collection();
    /// <summary>
    /// Allocates 12 of the 14 matrices: six at 7 by 24 (168 cells each) and six at 12 by 5 (60
    /// cells each), all zero-filled; the two MobZone matrices are skipped.
    /// </summary>
    public RT_Data_Scenario_Zone() {
      IndChaudJourHeure = new float[7, 24];
      IndFroidJourHeure = new float[7, 24];
      IndEclairageJourHeure = new float[7, 24];
      IndVentJourHeure = new float[7, 24];
      OccZoneJourHeure = new float[7, 24];
      IndECSJourHeure = new float[7, 24];
      IndChaudMoisSemaine = new float[12, 5];
      IndFroidMoisSemaine = new float[12, 5];
      IndEclairageMoisSemaine = new float[12, 5];
      IndVentMoisSemaine = new float[12, 5];
      OccZoneMoisSemaine = new float[12, 5];
      IndECSMoisSemaine = new float[12, 5];
    }
    ~RT_Data_Scenario_Zone() {
    }
    #endregion
  }
}
