using System;
using System.Runtime.InteropServices;
using System.Windows;
using System.Xml.Serialization;
using RentaRo;
using System.Runtime.Serialization;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

/// <summary>
/// Fichier RT_Data_Puits_Hydraulique.cs 
/// Classe des paramètres des échangeurs sol hydrauliques
/// </summary>
namespace RT2012.Entree.Ven
{
  /// <summary>
  /// Water-to-ground exchanger with a pump controlled by a hysteresis diagram. The file lives under
  /// Bat but its namespace is Ven, so the ProgId and namespace follow Ven.
  /// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Entree.Ven.RT_Data_Puits_Hydraulique")]
  public class RT_Data_Puits_Hydraulique : RT_Data_Objet_Base
  { 

    #region Caractéristiques du(des) conduit(s)

    /// <summary>
    /// Profondeur d'enfouissement des conduits matérialisant l'échangeur
    /// </summary>
    private double m_Z;
    [DataMember]
    [RentaRo_Property(Title = "Profondeur d'enfouissement des conduits", Unit = "m", Value = "0", Min = "0")]
    public double Z
    {
      get => m_Z;
      set => m_Z = value;
    }

    /// <summary>
    /// Température de consigne elle-même régulée par la température extérieure
    /// </summary>
    private double m_Theta_reg_base;
    /// <summary>
    /// Base temperature of the hysteresis diagram. The stop temperature and the 0-to-100% pump
    /// range are both expressed as offsets from it.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Température de base de construction du diagramme à hystérésis", Unit = "°C", Value = "0")]
    public double Theta_reg_base
    {
      get => m_Theta_reg_base;
      set => m_Theta_reg_base = value;
    }

    /// <summary>
    /// S'il s'agit d'après le diagramme à hystérésis de gérer un seuil d'arrêt
    /// par rapport à un seuil de démarrage.
    /// </summary>
    private double m_Delta_Theta_arret;
    /// <summary>
    /// Offset between the start and stop temperatures. A value of 0 means the pump starts and stops
    /// at the same threshold, with no hysteresis.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Ecart entre la température de consigne de démarrage de la pompe et la température d'arrêt", Unit = "°C", Min = "0", Value = "0")]
    public double Delta_Theta_arret
    {
      get => m_Delta_Theta_arret;
      set => m_Delta_Theta_arret = value;
    }

    /// <summary>
    /// Si dans le diagramme à hystérésis on a une plage de fonctionnement
    /// entre 0 et 100% du régime de la pompe
    /// </summary>
    private double m_Delta_Theta_variable;
    /// <summary>
    /// Width of the temperature range over which the pump goes from 0% to 100%. A value of 0 makes
    /// the pump on/off with no intermediate rates.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Plage de température sur laquelle la pompe passe de 0% à 100% de sa puissance max", Unit = "°C", Min = "0", Value = "0")]
    public double Delta_Theta_variable
    {
      get => m_Delta_Theta_variable;
      set => m_Delta_Theta_variable = value;
    }

    /// <summary>
    /// Débit au régime maximum de la pompe
    /// </summary>
    private double m_Q_PH_max;
    /// <summary>
    /// The unit label reads m^3/h, whereas the other files write m3/h.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Débit maximal fourni par la pompe", Unit = "m^3/h", Min = "0", Value = "0")]
    public double Q_PH_max
    {
      get => m_Q_PH_max;
      set => m_Q_PH_max = value;
    }

    /// <summary>
    /// Puissance max de la pompe
    /// </summary>
    private double m_P_PH_max;
    /// <summary>
    /// Rated electrical power matching Q_PH_max at full rate.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Puissance nominale de la pompe", Unit = "W", Min = "0", Value = "0")]
    public double P_PH_max
    {
      get => m_P_PH_max;
      set => m_P_PH_max = value;
    }

    /// <summary>
    /// Longueur d'un tube
    /// </summary>
    private double m_L;
    [DataMember]
    [RentaRo_Property(Title = "Longueur du conduit", Unit = "m", Value = "0", Min = "0")]
    public double L
    {
      get => m_L;
      set => m_L = value;
    }

    /// <summary>
    /// Diamètre intérieur d'un tube
    /// </summary>
    private double m_d_i;
    [DataMember]
    [RentaRo_Property(Title = "Diamètre intérieur du conduit", Unit = "m", Value = "0", Min = "0")]
    public double d_i
    {
      get => m_d_i;
      set => m_d_i = value;
    }

    /// <summary>
    /// Epaisseur d'un tube
    /// </summary>
    private double m_e_p;
    [DataMember]
    [RentaRo_Property(Title = "Epaisseur du conduit", Unit = "m", Value = "0", Min = "0")]
    public double e_p
    {
      get => m_e_p;
      set => m_e_p = value;
    }

    /// <summary>
    /// Conductivité thermique du tube
    /// </summary>
    private double m_Lamda_tube;
    /// <summary>
    /// Same quantity as Lamda_tube on the air exchanger, but the unit label is written W/(m.K)
    /// here.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Conductivité thermique du conduit", Unit = "W/(m.K)", Value = "0", Min = "0")]
    public double Lamda_tube
    {
      get => m_Lamda_tube;
      set => m_Lamda_tube = value;
    }

    
    #endregion

    #region Caractéristiques du sol

    private E_Type_Sol m_Type_Sol;
    [RentaRo_Group("Caractéristiques du sol")]
    [DataMember]
    [RentaRo_Property(Title = "Type de sol", Value = "0")] 
    public E_Type_Sol Type_Sol
    {
      get => m_Type_Sol;
      set => m_Type_Sol = value;
    }

    #endregion
    public RT_Data_Puits_Hydraulique()
    {
    }
    ~RT_Data_Puits_Hydraulique()
    {
    }
  }

  /// <summary>
  /// Classe de collection des puits hydrauliques
  /// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Entree.Ven.RT_Data_Puits_Hydrauliques_Collection")]
  public class RT_Data_Puits_Hydraulique_Collection : RT_Data_Base_Collection
  {
    public RT_Data_Puits_Hydraulique_Collection()
    {
    }
    ~RT_Data_Puits_Hydraulique_Collection()
    {
    }
    /// <summary>
    /// The cast throws InvalidCastException if the list holds an item of another type.
    /// </summary>
    public RT_Data_Puits_Hydraulique this[int aIndice] => (RT_Data_Puits_Hydraulique)List[aIndice];


    #region Methodes Publiques
    public void Add(RT_Data_Puits_Hydraulique aPuitsHydraulique)
    {
      List.Add(aPuitsHydraulique);
    }
    #endregion
  }
}
