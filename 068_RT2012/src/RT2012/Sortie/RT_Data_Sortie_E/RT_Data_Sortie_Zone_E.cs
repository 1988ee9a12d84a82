/*
 * Holds one zone's outputs: hourly outside temperature and horizontal radiation series from the
 * solver, a list of per-group results, and an internal typology link. Both hourly series and the
 * group list start empty. XmlSerializer writes each series as an array of Sortie_Horaire elements
 * and the groups under Sortie_Groupe_E_Collection. The internal Typologie property is left out of
 * the XML.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_Periodique;

using RT2012.Typologie;

#endregion // Using directives

namespace RT2012.Sortie.RT_Data_Sortie_E
{
  #region RT_Data_Sortie_Zone_E class

  /// <summary> RT_Data_Sortie_Zone_E</summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Sorties.RT_Data_Sortie_E.RT_Data_Sortie_Zone_E")]
  public class RT_Data_Sortie_Zone_E : RT_Data_Sortie_Base
  {
    #region Attributs
    private RT_Data_Sortie_Horaire_Collection m_Theta_Ext;
    private List<RT_Data_Sortie_Groupe_E> m_Data_Sortie_Groupe_E_Collection;
    private RT_Data_Sortie_Horaire_Collection m_Isr_Horiz;
    #endregion Attributs

    #region Constructeur et destructeur
    public RT_Data_Sortie_Zone_E()
      : base()
    {
      // All three start empty, so a zone with no solver results still serializes and can be filled
      // without null checks.
      m_Data_Sortie_Groupe_E_Collection = new List<RT_Data_Sortie_Groupe_E>();
      m_Theta_Ext = new RT_Data_Sortie_Horaire_Collection();
      m_Isr_Horiz = new RT_Data_Sortie_Horaire_Collection();
    }
    ~RT_Data_Sortie_Zone_E()
    {
      m_Data_Sortie_Groupe_E_Collection = null;
      m_Theta_Ext = null;
      m_Isr_Horiz = null;
    }
    #endregion Constructeur et destructeur

    #region Propriétés

    /// <summary> Température extérieure récupère du solveur. </summary>
    [System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
    [System.Xml.Serialization.XmlArray()]
    public RT_Data_Sortie_Horaire_Collection Theta_Ext
    {
      get
      {
        return m_Theta_Ext;
      }
      // Replaces the series reference as given, null included; no copy is made.
      set
      { m_Theta_Ext = value; }
    }

    /// <summary> Rayonnement horizontal récupéré du solveur. </summary>
    [System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
    [System.Xml.Serialization.XmlArray()]
    public RT_Data_Sortie_Horaire_Collection Isr_Horiz
    {
      get
      {
        return m_Isr_Horiz;
      }
      // Same as Theta_Ext: the reference is stored as given, without a copy.
      set
      { m_Isr_Horiz = value; }
    }

    #region Collection RT_Data_Sortie_Groupe_E
    /// <summary>Collection d'objets RT_Data_Sortie_Groupe_E</summary>
    [System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Groupe_E", Type = typeof(RT_Data_Sortie_Groupe_E))]
    [System.Xml.Serialization.XmlArray("Sortie_Groupe_E_Collection")]
    public List<RT_Data_Sortie_Groupe_E> Data_Sortie_Groupe_E_Collection
    {
      get
      {
        return m_Data_Sortie_Groupe_E_Collection;
      }
      // The list is stored by reference, so changes made through either side show on the other.
      set
      { m_Data_Sortie_Groupe_E_Collection = value; }
    }
    #endregion Collection RT_Data_Sortie_Groupe_E

    /// <summary>
    /// Because it is internal, XmlSerializer neither writes nor restores it; it stays null until
    /// code in this assembly sets it.
    /// </summary>
    internal Typologie_Base Typologie { get; set; }
    #endregion Propriétés

  } // Fin de la classe RT_Data_Sortie_Zone_E : RT_Data_Sortie_Base

  #endregion // RT_Data_Sortie_Zone_E class
}
