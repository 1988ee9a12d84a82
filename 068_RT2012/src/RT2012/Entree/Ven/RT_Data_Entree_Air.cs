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
/// Fichier RT_Data_Entree_Air.cs
/// Classe des paramètres caractéristiques des bouches d'entrée d'air
/// Ces paramètres sont de vrais paramètres CSTB-Data pour afficher les commentaires en cliquant sur le "i"
/// Ils doivent etre sérialisables
/// </summary>
namespace RT2012.Entree.Ven
{
  /// <summary>
  /// Unlike RT_Data_Bouche_Conduit, this class has no DataContract attribute, so its DataMember
  /// attributes are only honoured if a serialiser reads them on its own.
  /// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Entree.Ven.RT_Data_Entree_Air")]
  public class RT_Data_Entree_Air : RT_Data_Objet_Base
  {
#region "Choix de l'entrée d'air"

    /// <summary>
    /// Type de l'entrée d'air : fixe ou autoréglable
    /// </summary>
    private E_Type_entree_air m_Type_entree_air;
    /// <summary>
    /// Selects between a fixed inlet and a self-regulating inlet. Module is tied to the fixed
    /// inlet, and the pressures and modules further down to the self-regulating one.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Choix de l'entrée d'air", Value = "0")]
    public E_Type_entree_air Type_entree_air
    {
      get => m_Type_entree_air;
      set => m_Type_entree_air = value;
    }

#endregion

#region "Caractéristique"

    /// <summary>
    /// Module entrée d'air fixe
    /// </summary>
    private double m_Module;

    /// <summary>
    /// Différence de pression à l’instant initial du début du régime auto-réglable 
    /// la valeur par défaut est à 20 Pa
    /// </summary>
    private double m_Delta_P1 = 20.0;

    /// <summary>
    /// Différence de pression à l’instant final de la fermeture complète de l’entrée d’air 
    /// la valeur par défaut est à 20 Pa
    /// </summary>
    private double m_Delta_P2 = 20.0;
    [RentaRo_Group("Caractéristique")]
    [DataMember]
    [RentaRo_Property(Title = "Module de l’entrée d’air", Value = "0", Min = "0")]
    public double Module
    {
      get => m_Module;
      set => m_Module = value;
    }

    /// <summary>
    /// Atténuation du débit du système auto-régulation
    /// </summary>
    private double m_R_f = 1.0;
    /// <summary>
    /// Flow-reduction factor for self-regulation, bounded 0 to 1 on screen. It starts at 1,
    /// matching the displayed default, so a new inlet has no reduction.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Atténuation du débit du système auto-regulation", Value = "1", Min = "0", Max = "1")]
    public double R_f
    {
      get => m_R_f;
      set => m_R_f = value;
    }

#endregion

#region "Pressions de changement de comportement"

    /// <summary>
    /// Both pressures default to 20 Pa in their fields and in the attribute, so a new inlet starts
    /// with an empty self-regulating range (P1 equal to P2).
    /// </summary>
    [RentaRo_Group("Pressions de changement de comportement")]
    [DataMember]
    [RentaRo_Property(Title = "Pression de début d'auto-régulation", Unit = "Pa", Value = "20", Min = "0")]
    public double Delta_P1_AR
    {
      get => m_Delta_P1;
      set => m_Delta_P1 = value;
    }

    /// <summary>
    /// Nothing here enforces Delta_P2_AR being at least Delta_P1_AR.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Pression de fin d'auto-régulation", Unit = "Pa", Value = "20", Min = "0")]
    public double Delta_P2_AR
    {
      get => m_Delta_P2;
      set => m_Delta_P2 = value;
    }

#endregion

#region "Débit"

    /// <summary>
    /// Module_1 is the flow at Delta_P1_AR and Module_2 the flow at Delta_P2_AR. Neither has a Min
    /// bound, unlike Module.
    /// </summary>
    private double m_Module_1;
    [RentaRo_Group("Débit")]
    [DataMember]
    [RentaRo_Property(Title = "Module au premier changement de comportement (Delta_P1)", Unit = "m3/h", Value = "0")]
    public double Module_1
    {
      get => m_Module_1;
      set => m_Module_1 = value;
    }

    /// <summary>
    /// Module au second changement de comportement
    /// </summary>
    private double m_Module_2;
    /// <summary>
    /// Flow at the second behaviour change (Delta_P2_AR).
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Module au second changement de comportement (Delta_P2)", Unit = "m3/h", Value = "0")]
    public double Module_2
    {
      get => m_Module_2;
      set => m_Module_2 = value;
    }

#endregion

    public RT_Data_Entree_Air()
    {
    }

    ~RT_Data_Entree_Air()
    {
    }
  }

  /// <summary>
  /// Classe de collection des bouches d'entrée d'air
  /// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Entree.Ven.RT_Data_Entree_Air_Collection")]
  public class RT_Data_Entree_Air_Collection : RT_Data_Base_Collection
  {
    public RT_Data_Entree_Air_Collection()
    {
    }
    ~RT_Data_Entree_Air_Collection()
    {
    }
    /// <summary>
    /// The cast throws InvalidCastException if the list holds an item of another type.
    /// </summary>
    public RT_Data_Entree_Air this[int aIndice] => (RT_Data_Entree_Air)List[aIndice];
    #region Methodes Publiques
    public void Add(RT_Data_Entree_Air aEntreeAir)
    {
      List.Add(aEntreeAir);
    }
    #endregion
  }
}
