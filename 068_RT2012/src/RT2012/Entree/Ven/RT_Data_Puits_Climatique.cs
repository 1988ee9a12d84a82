/*
 * Holds the inputs of an earth-air heat exchanger: the number, depth, length, inner diameter, wall
 * thickness and conductivity of the buried ducts, plus the soil type, the bypass management mode
 * and four bypass temperature setpoints. Each property only reads and writes its own backing
 * field. Properties carry RentaRo_Property metadata for title, unit, default text and limits, but
 * nothing here validates them. RT_Data_Puits_Climatique_Collection keeps exchangers in the list
 * inherited from RT_Data_Base_Collection and returns them through a casting indexer.
 */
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
/// Fichier RT_Data_Puits_Climatique.cs 
/// Classe des paramètres des échangeurs sol climatiques
/// </summary>
namespace RT2012.Entree.Ven
{
  /// <summary>
  /// AutoDual publishes a dual COM interface under the given ProgId. Unlike the terminal class,
  /// this class has no [DataContract] attribute of its own.
  /// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Entree.Ven.RT_Data_Puits_Climatique")]
  public class RT_Data_Puits_Climatique : RT_Data_Objet_Base
  {
    /// <summary>
    /// The four bypass setpoints are protected rather than private, so derived classes can read or
    /// change them without going through the public properties. Each one starts at 0 °C.
    /// </summary>
    protected double m_T_ext_bp_hiver;
    protected double m_T_int_bp_hiver;
    protected double m_T_ext_bp_ete;
    protected double m_T_int_bp_ete;

    #region Caractéristiques du(des) conduit(s)
    /// <summary>
    /// Nombre de tubes constituant l'EAHX
    /// </summary>
    private double m_n_d;
    /// <summary>
    /// The field starts at 0, even though the attribute text gives 1 and a minimum of 1, because
    /// attribute values do not assign the field.
    /// </summary>
    [RentaRo_Group("Caractéristiques du(des) conduit(s)")]
    [DataMember]
    [RentaRo_Property(Title = "Nombre de conduits", Value = "1", Min = "1")]
    public double n_d
    {
      get => m_n_d;
      set => m_n_d = value;
    }

    /// <summary>
    /// Profondeur d'enfouissement du centre des tubes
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
    [DataMember]
    [RentaRo_Property(Title = "Conductivité thermique du conduit", Unit = "W/mK", Value = "0", Min = "0")]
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

#region Gestion du ByPass du puits climatique
    /// <summary>
    /// Enum that selects how the exchanger and its bypass are managed. Nothing in this class ties
    /// the four temperature setpoints below to a particular mode.
    /// </summary>
    private E_Type_ByPass m_Type_gest_PC;
    [RentaRo_Group("Gestion du ByPass du puits climatique")]
    [DataMember]
    [RentaRo_Property(Title = "Type de gestion du puits climatique et de son ByPass", Value = "0")]
    public E_Type_ByPass Type_gest_PC
    {
      get => m_Type_gest_PC;
      set => m_Type_gest_PC = value;
    }

    /// <summary>
    /// Bypass threshold on outdoor temperature during the heating period. This value,
    /// T_int_bp_hiver and the two pairs for outside the heating period are independent, and no
    /// ordering between them is enforced.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
    public double T_ext_bp_hiver
    {
      get => m_T_ext_bp_hiver;
      set => m_T_ext_bp_hiver = value;
    }

    [DataMember]
    [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
    public double T_int_bp_hiver
    {
      get => m_T_int_bp_hiver;
      set => m_T_int_bp_hiver = value;
    }

    [DataMember]
    [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
    public double T_ext_bp_ete
    {
      get => m_T_ext_bp_ete;
      set => m_T_ext_bp_ete = value;
    }

    [DataMember]
    [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
    public double T_int_bp_ete
    {
      get => m_T_int_bp_ete;
      set => m_T_int_bp_ete = value;
    }


#endregion
    /// <summary>
    /// The constructor and the finalizer do no work, so every field keeps its language default
    /// until it is set.
    /// </summary>
    public RT_Data_Puits_Climatique()
    {
    }
    ~RT_Data_Puits_Climatique()
    {
    }
  }
  
  /// <summary>
  /// Classe de collection des puits climatiques
  /// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Entree.Ven.RT_Data_Puits_Climatique_Collection")]
  public class RT_Data_Puits_Climatique_Collection : RT_Data_Base_Collection
  {
    public RT_Data_Puits_Climatique_Collection()
    {
    }
    ~RT_Data_Puits_Climatique_Collection()
    {
    }
    /// <summary>
    /// Casts the stored entry back to RT_Data_Puits_Climatique. An entry of another type raises
    /// InvalidCastException.
    /// </summary>
    public RT_Data_Puits_Climatique this[int aIndice] => (RT_Data_Puits_Climatique)List[aIndice];
#region Methodes Publiques
    public void Add(RT_Data_Puits_Climatique aPuitClimatique)
    {
      // Makes no null or duplicate check here, so any such rule rests with the inherited List.
      List.Add(aPuitClimatique);
    }
#endregion
  }
}
