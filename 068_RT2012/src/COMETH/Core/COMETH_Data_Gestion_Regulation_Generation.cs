// Brought from 046_RE2020 (Core/COMETH_Data_Gestion_Regulation_Generation.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections;
using System.Collections.Generic;
using System.Xml.Serialization;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;

namespace COMETH
{
  /// <summary>
  /// Regulation data for a generation system. It owns seven collections (generators, upstream
  /// sources and five kinds of distribution) plus scalar settings. It exposes each collection both
  /// as a concrete settable property and, for the NORBEMEX interface, as an enumerator over
  /// interface-typed items.
  /// </summary>
  public class COMETH_Data_Gestion_Regulation_Generation :
      COMETH_Data_Input_Base
      , COMETH.NORBEMEX_Gestion_Regulation_Generation
  {
    /// <summary>
    /// The constructor creates all seven collection fields, but each setter accepts any value,
    /// including null; the iterator properties below check for null, so they still work in that
    /// case.
    /// </summary>
    private COMETH_Data_Generateur_Collection m_Generateur_Collection;
    private COMETH_Data_Source_Amont_Collection m_Source_Amont_Collection;
    private COMETH_Data_Distribution_Intergroupe_ECS_Collection m_Dist_Primaire_ECS_Collection;
    private COMETH_Data_Distribution_Intergroupe_Chaud_Collection m_Dist_Primaire_Chaud_Collection;
    private COMETH_Data_Distribution_Intergroupe_Froid_Collection m_Dist_Primaire_Froid_Collection;
    private COMETH_Data_Distribution_CTA_Chaud_Collection m_Dist_CTA_Chaud_Collection;
    private COMETH_Data_Distribution_CTA_Froid_Collection m_Dist_CTA_Froid_Collection;


    #region Accesseurs
    public COMETH_Data_Generateur_Collection Generateur_Collection
    {
      get { return m_Generateur_Collection; }
      set { m_Generateur_Collection = value; }
    }

    public COMETH_Data_Source_Amont_Collection Source_Amont_Collection
    {
      get { return m_Source_Amont_Collection; }
      set { m_Source_Amont_Collection = value; }
    }


    public COMETH_Data_Distribution_Intergroupe_ECS_Collection Dist_Primaire_ECS_Collection
    {
      get { return m_Dist_Primaire_ECS_Collection; }
      set { m_Dist_Primaire_ECS_Collection = value; }
    }

    public COMETH_Data_Distribution_Intergroupe_Chaud_Collection Dist_Primaire_Chaud_Collection
    {
      get { return m_Dist_Primaire_Chaud_Collection; }
      set { m_Dist_Primaire_Chaud_Collection = value; }
    }

    public COMETH_Data_Distribution_Intergroupe_Froid_Collection Dist_Primaire_Froid_Collection
    {
      get { return m_Dist_Primaire_Froid_Collection; }
      set { m_Dist_Primaire_Froid_Collection = value; }
    }

    public COMETH_Data_Distribution_CTA_Chaud_Collection Dist_CTA_Chaud_Collection
    {
      get { return m_Dist_CTA_Chaud_Collection; }
      set { m_Dist_CTA_Chaud_Collection = value; }
    }

    public COMETH_Data_Distribution_CTA_Froid_Collection Dist_CTA_Froid_Collection
    {
      get { return m_Dist_CTA_Froid_Collection; }
      set { m_Dist_CTA_Froid_Collection = value; }
    }


    /// <summary>
    /// Builds a new list on each read by copying the collection item by item through its indexer,
    /// then returns that list's enumerator. The result is a snapshot: adding or removing generators
    /// afterwards does not change an enumerator already obtained, and a null collection yields an
    /// empty enumerator instead of throwing.
    /// </summary>
    public IEnumerator<NORBEMEX_Data_Generateur> IGenerateur_iterator
    {
      get
      {
        // The list is typed as the interface, so each concrete generator item is upcast as it is
        // added.
        List<NORBEMEX_Data_Generateur> oOutput = new List<NORBEMEX_Data_Generateur>();
        if (m_Generateur_Collection != null)
        {
          // Items are read by index from 0 to Count - 1, so the enumerator yields them in the
          // collection's index order.
          for (int i = 0; i < m_Generateur_Collection.Count; i++)
          {
            oOutput.Add(m_Generateur_Collection[i]);
          }
        }
        return oOutput.GetEnumerator();
      }
    }

    /// <summary>
    /// Same snapshot pattern as IGenerateur_iterator, applied to the upstream source collection.
    /// </summary>
    public IEnumerator<NORBEMEX_Data_Source_Amont> ISource_Amont_iterator
    {
      get
      {
        List<NORBEMEX_Data_Source_Amont> oOutput = new List<NORBEMEX_Data_Source_Amont>();
        if (m_Source_Amont_Collection != null)
        {
          for (int i = 0; i < m_Source_Amont_Collection.Count; i++)
          {
            oOutput.Add(m_Source_Amont_Collection[i]);
          }
        }
        return oOutput.GetEnumerator();
      }
    }


    /// <summary>
    /// The three primary distribution collections and the two CTA ones below use the same snapshot
    /// approach; each getter allocates a new list, so calling it repeatedly copies the collection
    /// every time.
    /// </summary>
    public IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_ECS> IDist_Primaire_ECS_iterator
    {
      get
      {
        List<NORBEMEX_Data_Distribution_Intergroupe_ECS> oOutput =
            new List<NORBEMEX_Data_Distribution_Intergroupe_ECS>();
        if (m_Dist_Primaire_ECS_Collection != null)
        {
          for (int i = 0; i < m_Dist_Primaire_ECS_Collection.Count; i++)
          {
            oOutput.Add(m_Dist_Primaire_ECS_Collection[i]);
          }
        }
        return oOutput.GetEnumerator();
      }
    }

    public IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_Chaud> IDist_Primaire_Chaud_iterator
    {
      get
      {
        List<NORBEMEX_Data_Distribution_Intergroupe_Chaud> oOutput =
            new List<NORBEMEX_Data_Distribution_Intergroupe_Chaud>();
        if (m_Dist_Primaire_Chaud_Collection != null)
        {
          for (int i = 0; i < m_Dist_Primaire_Chaud_Collection.Count; i++)
          {
            oOutput.Add(m_Dist_Primaire_Chaud_Collection[i]);
          }
        }
        return oOutput.GetEnumerator();
      }
    }

    public IEnumerator<COMETH.NORBEMEX_Distribution_Intergroupe_Froid> IDist_Primaire_Froid_iterator
    {
      get
      {
        List<COMETH.NORBEMEX_Distribution_Intergroupe_Froid> oOutput =
            new List<COMETH.NORBEMEX_Distribution_Intergroupe_Froid>();
        if (m_Dist_Primaire_Froid_Collection != null)
        {
          for (int i = 0; i < m_Dist_Primaire_Froid_Collection.Count; i++)
          {
            oOutput.Add(m_Dist_Primaire_Froid_Collection[i]);
          }
        }
        return oOutput.GetEnumerator();
      }
    }

    public IEnumerator<COMETH.NORBEMEX_Distribution_CTA_Chaud> IDist_CTA_Chaud_iterator
    {
      get
      {
        List<COMETH.NORBEMEX_Distribution_CTA_Chaud> oOutput =
            new List<COMETH.NORBEMEX_Distribution_CTA_Chaud>();
        if (m_Dist_CTA_Chaud_Collection != null)
        {
          for (int i = 0; i < m_Dist_CTA_Chaud_Collection.Count; i++)
          {
            oOutput.Add(m_Dist_CTA_Chaud_Collection[i]);
          }
        }
        return oOutput.GetEnumerator();
      }
    }

    public IEnumerator<COMETH.NORBEMEX_Distribution_CTA_Froid> IDist_CTA_Froid_iterator
    {
      get
      {
        List<COMETH.NORBEMEX_Distribution_CTA_Froid> oOutput =
            new List<COMETH.NORBEMEX_Distribution_CTA_Froid>();
        if (m_Dist_CTA_Froid_Collection != null)
        {
          for (int i = 0; i < m_Dist_CTA_Froid_Collection.Count; i++)
          {
            oOutput.Add(m_Dist_CTA_Froid_Collection[i]);
          }
        }
        return oOutput.GetEnumerator();
      }
    }
    #endregion

    /// <summary>
    /// Creates every collection empty before setting the internal name, so a fresh object
    /// enumerates zero items from each iterator and its collection properties are non-null until a
    /// setter replaces them.
    /// </summary>
    public COMETH_Data_Gestion_Regulation_Generation() : base()
    {
      m_Generateur_Collection = new COMETH_Data_Generateur_Collection();
      m_Dist_Primaire_Chaud_Collection = new COMETH_Data_Distribution_Intergroupe_Chaud_Collection();
      m_Dist_Primaire_Froid_Collection = new COMETH_Data_Distribution_Intergroupe_Froid_Collection();
      m_Dist_Primaire_ECS_Collection = new COMETH_Data_Distribution_Intergroupe_ECS_Collection();
      m_Dist_CTA_Chaud_Collection = new COMETH_Data_Distribution_CTA_Chaud_Collection();
      m_Dist_CTA_Froid_Collection = new COMETH_Data_Distribution_CTA_Froid_Collection();
      m_Source_Amont_Collection = new COMETH_Data_Source_Amont_Collection();
      // m_Name comes from the base class; here it takes a fixed lower-case label for this kind of
      // input.
      m_Name = "gestion_regulation_generation";
    }

    /// <summary>
    /// The scalar settings that follow are auto-properties: ints and doubles start at 0, and each
    /// enum starts at its value 0.
    /// </summary>
    public int Pos_Gen { get; set; }
    public int Id_Bat { get; set; }
    public E_Type_Gestion_Chaud Type_Gest_Ch { get; set; }
    public E_Type_Gestion_Froid Type_Gest_Fr { get; set; }
    /// <summary>
    /// The four Theta_Wm values are independent doubles; none is derived from another or from
    /// Type_Gest_Ch or Type_Gest_Fr.
    /// </summary>
    public double Theta_Wm_Ch { get; set; }
    public double Theta_Wm_Fr { get; set; }
    public double Theta_Wm_Ecs { get; set; }
    public double Theta_Wm_ProdSto_Ecs { get; set; }
    /// <summary>
    /// Idraccord_Reseau_Gen and Idraccord_Gnr are separate plain ints; no code here checks that
    /// they refer to existing items in any collection.
    /// </summary>
    public int Idraccord_Reseau_Gen { get; set; }
    public E_Type_Priorite Type_Priorite { get; set; }
    public int Idraccord_Gnr { get; set; }
    /// <summary>
    /// Nbasculement is an int with no range check, so a negative value is stored as given.
    /// </summary>
    public int Nbasculement { get; set; }
    public int Id_Et { get; set; }
  }
}
