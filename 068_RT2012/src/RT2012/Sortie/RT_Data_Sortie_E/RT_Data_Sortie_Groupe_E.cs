#region Using Directives

using System;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

using RT2012.Sortie.RT_Data_Sortie_Periodique;

#endregion // Using directives

namespace RT2012.Sortie.RT_Data_Sortie_E
{
  #region RT_Data_Sortie_Groupe_E class

  /// <summary> RT_Data_Sortie_Groupe_E</summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Sortie.RT_Data_Sortie_E.RT_Data_Sortie_Groupe_E")]
  public class RT_Data_Sortie_Groupe_E : RT_Data_Sortie_Base
  {
    #region Attributs
    /// <summary>
    /// Hourly comfort temperature series, actual and reference, for the group. Both start as empty
    /// collections.
    /// </summary>
    private RT_Data_Sortie_Horaire_Collection m_O_Tic_h;
    private RT_Data_Sortie_Horaire_Collection m_O_Tic_ref_h;
    #endregion Attributs

    #region Constructeur et destructeur
    /// <summary>
    /// Both hourly series are created empty so that serialisation never meets a null collection on
    /// a fresh object.
    /// </summary>
    public RT_Data_Sortie_Groupe_E()
      : base()
    {
      m_O_Tic_h = new RT_Data_Sortie_Horaire_Collection();
      m_O_Tic_ref_h = new RT_Data_Sortie_Horaire_Collection();
    }
    /// <summary>
    /// This finalizer only nulls the references and holds no unmanaged resource.
    /// </summary>
    ~RT_Data_Sortie_Groupe_E()
    {
      m_O_Tic_h = null;
      m_O_Tic_ref_h = null;
    }
    #endregion Constructeur et destructeur

    /// <summary> Surface de plancher du groupe </summary>
    public Double O_Shon_RT { get; set; }

    /// <summary> SHABT du groupe </summary>
    public Double O_SHAB { get; set; }

    /// <summary>Les SURfaces des gaines techniques</summary>
    public double O_SURT { get; set; }

    /// <summary> Température intérieure de confort variable de l'ensemble du groupe </summary>
    public Double O_Tic { get; set; }

    /// <summary> Température intérieure de confort variable de référence de l'ensemble du groupe </summary>
    public Double O_Tic_Ref { get; set; }

    /// <summary> Type du groupe, null si groupe non associé à une typologie </summary>
    public E_Type_Groupe O_Type_Groupe { get; set; }

    #region Collection RT_Data_Sortie_Horaire

    /// <summary>CollectionRT_Data_Sortie_Horaire</summary>
    [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
    [XmlArray()]
    public RT_Data_Sortie_Horaire_Collection O_Tic_h
    {
      // Returns the live collection, so callers append hourly values in place.
      get
      {
        return m_O_Tic_h;
      }
      set
      { m_O_Tic_h = value; }
    }

    /// <summary>CollectionRT_Data_Sortie_Horaire</summary>
    [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
    [XmlArray()]
    public RT_Data_Sortie_Horaire_Collection O_Tic_ref_h
    {
      // The XmlArray attribute carries no name, so the XML element takes the property name
      // O_Tic_ref_h.
      get
      {
        return m_O_Tic_ref_h;
      }
      set
      { m_O_Tic_ref_h = value; }
    }

    #endregion CollectionRT_Data_Sortie_Horaire
  } // End of Class RT_Data_Sortie_Groupe_E : RT_Data_Sortie_Base

  #endregion RT_Data_Sortie_Groupe_E class

}
