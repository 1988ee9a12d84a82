using System;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
  /// <summary>
  /// Base of all data objects. Index is the identity the collections keep unique; it is not the
  /// position in the list.
  /// </summary>
  [DataContract]
  [KnownType(typeof(Data_Object_Base))]
  public abstract class Data_Object_Base
  {
    // Région de constructeurs et initialiseurs
    #region Constructors
    public Data_Object_Base()
    {
    }
    #endregion
    // Région d'accesseurs
    #region Accesseurs

    [DataMember]
    public virtual int Index
    {
      set;
      get;
    }

    /// <summary>
    /// Name and Description start empty rather than null, so string concatenation and display need
    /// no null check.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Nom de l'objet")]
    public virtual string Name { set; get; } = string.Empty;

    [DataMember]
    [RentaRo_Property(Visible = 0)]
    public string Description { set; get; } = string.Empty;


    #endregion

  } // Data_Object_Base
} // RE2020

namespace RE2020
{
  /// <summary>
  /// classe abstract conservée temporairement pour identifier les objets composantes du bilan momentanément
  /// encore non adaptés à la nouvelle architecture.
  /// </summary>
  public abstract class Data_Objet_Base : Data_Object_Base
  {
    protected Data_Objet_Base() { }
  }

} // namespace RE2020
