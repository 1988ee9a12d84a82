// Brought from 046_RE2020 (Core/COMETH_Data_PCAD.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using System.Xml.Serialization;
using RT2012.Extensions.Boucle_Solaire;

namespace COMETH
{
  /// <summary>
  /// Holds the input of one PCAD item: its position, type, heating management and Theta_Wm_Ch, plus
  /// the solar loop and the centralised and decentralised tank assemblies. Each linked object has
  /// one backing field reached through two properties. The settable one is marked XmlIgnore, so XML
  /// serialization skips it. The read-only I-prefixed one returns the same reference for the
  /// NORBEMEX_PCAD side. The constructor creates the solar loop and the decentralised collection
  /// but leaves the centralised assembly null until a caller sets it.
  /// </summary>
  public class COMETH_Data_PCAD :
      COMETH_Data_Input_Base
      , COMETH.NORBEMEX_PCAD
  {
    private NORBEMEX_Data_Boucle_Solaire m_Boucle_solaire;
    private COMETH_Data_Assemblage_Ballon_Decentralise_PCAD_Collection
        m_Assemblage_Ballon_Decentralise_PCAD_Collection;
    private COMETH_Data_Assemblage_Ballon_Centralise_PCAD m_Assemblage_Ballon_Centralise_PCAD;

    #region Accesseurs

    public int Pos_Gen { get; set; }

    public E_Type_PCAD Type_PCAD { get; set; }

    public E_Type_Gestion_Chaud Type_Gest_Ch { get; set; }

    public double Theta_Wm_Ch { get; set; }

    [XmlIgnore]
    public NORBEMEX_Data_Boucle_Solaire Boucle_solaire
    {
      get { return m_Boucle_solaire; }
      set { m_Boucle_solaire = value; }
    }

    [XmlIgnore]
    public COMETH_Data_Assemblage_Ballon_Centralise_PCAD Assemblage_Ballon_Centralise_PCAD
    {
      get { return m_Assemblage_Ballon_Centralise_PCAD; }
      set { m_Assemblage_Ballon_Centralise_PCAD = value; }
    }

    [XmlIgnore]
    public COMETH_Data_Assemblage_Ballon_Decentralise_PCAD_Collection
        Assemblage_Ballon_Decentralise_PCAD_Collection
    {
      get { return m_Assemblage_Ballon_Decentralise_PCAD_Collection; }
      set { m_Assemblage_Ballon_Decentralise_PCAD_Collection = value; }
    }

    /// <summary>
    /// Returns the same object as Boucle_solaire, so a change made through either property is seen
    /// by both.
    /// </summary>
    public NORBEMEX_Data_Boucle_Solaire IBoucle_solaire
    {
      get { return m_Boucle_solaire; }

    }

    public COMETH_Data_Assemblage_Ballon_Centralise_PCAD IAssemblage_Ballon_Centralise_PCAD
    {
      get { return m_Assemblage_Ballon_Centralise_PCAD; }
    }

    /// <summary>
    /// Copies the decentralised collection into a new list on every read and returns that list's
    /// enumerator, so items added to the collection afterwards are not seen by an enumerator
    /// already taken.
    /// </summary>
    public System.Collections.Generic.IEnumerator<NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD>
        IAssemblage_Ballon_Decentralise_PCAD_Iterator
    {
      get
      {
        List<NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD> oOutput =
            new List<NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD>();
        foreach (NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD item in
            m_Assemblage_Ballon_Decentralise_PCAD_Collection)
        {
          oOutput.Add(item);
        }
        return oOutput.GetEnumerator();
      }
    }

    #endregion

    public COMETH_Data_PCAD() : base()
    {
      m_Name = "PCAD";
      m_Boucle_solaire = new COMETH_Data_Boucle_Solaire();
      m_Assemblage_Ballon_Decentralise_PCAD_Collection =
          new COMETH_Data_Assemblage_Ballon_Decentralise_PCAD_Collection();
    }
  }
}
