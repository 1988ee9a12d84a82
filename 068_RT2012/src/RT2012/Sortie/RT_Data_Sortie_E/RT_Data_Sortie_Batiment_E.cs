/*
 * Holds one building's per-zone output records as a list exposed through a COM dual interface.
 * XmlSerializer writes the list under Sortie_Zone_E_Collection, with one Sortie_Zone_E element per
 * item. The list starts empty, and callers either add zones to it or replace it through the
 * property.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_Periodique;

#endregion // Using directives

namespace RT2012.Sortie.RT_Data_Sortie_E
{
  #region RT_Data_Sortie_Batiment_E class
  /// <summary> RT_Data_Sortie_Batiment_E</summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Sortie.RT_Data_Sortie_E.RT_Data_Sortie_Batiment_E")]
  public class RT_Data_Sortie_Batiment_E : RT_Data_Sortie_Base
  {
    #region Attributs
    private List<RT_Data_Sortie_Zone_E> m_Data_Sortie_Zone_E_Collection;
    #endregion Attributs

    #region Constructeur et destructeur
    public RT_Data_Sortie_Batiment_E()
      : base()
    {
      // Created here so that a new object serializes as an empty array and callers can call Add
      // without a null check.
      m_Data_Sortie_Zone_E_Collection = new List<RT_Data_Sortie_Zone_E>();
    }
    ~RT_Data_Sortie_Batiment_E()
    {
      m_Data_Sortie_Zone_E_Collection = null;
    }
    #endregion Constructeur et destructeur

    #region Propriétés

    #region Collection RT_Data_Sortie_Zone_E

    /// <summary>Collection d'objets RT_Data_Sortie_Zone_E</summary>
    [System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Zone_E", Type = typeof(RT_Data_Sortie_Zone_E))]
    [System.Xml.Serialization.XmlArray("Sortie_Zone_E_Collection")]
    public List<RT_Data_Sortie_Zone_E> Data_Sortie_Zone_E_Collection
    {
      get
      {
        return m_Data_Sortie_Zone_E_Collection;
      }
      // Stores the given list as is, null included; it is not copied, so the caller and this
      // object share one instance.
      set
      { m_Data_Sortie_Zone_E_Collection = value; }
    }

    #endregion Collection RT_Data_Sortie_Zone_E

    #endregion Propriétés
  } // End of Class RT_Data_Sortie_Batiment_E : RT_Data_Sortie_Base
  #endregion // RT_Data_Sortie_Batiment_E class

}
