/*
 * Resolves the runtime types behind catalogued object categories, either as a group mapped to
 * their XML root names or one at a time by name, through a single lazily created instance.
 * Building that instance fills the known list in TitreVList if it is still empty, so reading
 * InstancePartagee first makes sure that list is populated. Each group method reads the catalog
 * entry stored under a fixed key. Each single lookup searches the whole known list, reports
 * progress through Status, and throws NotAKnownObject when nothing matches.
 */
using System;
using System.Collections.Generic;

using static RE2020.Core.COMETH_Status;

namespace RE2020
{
  class OutObjectFactory
  {
    /// <summary>
    /// Stays null until InstancePartagee is first read.
    /// </summary>
    private static OutObjectFactory _instance;

    // Default Constructor
    private OutObjectFactory()
    {
      // The count check stops the known list from being filled a second time when it already holds
      // entries.
      if (TitreVList.KwnowTitresV.Count == 0)
      {
        TitreVList.AddKnownTitreV();
        Status.Declenche_Status("Construction du catalogue des Titres V");
      };
    }
    public static OutObjectFactory InstancePartagee
    {
      get
      {
        if (_instance == null)
        {
          // Created on first access only, and later reads return this same object, so this path
          // runs the constructor's fill at most once.
          _instance = new OutObjectFactory();
        }
        return _instance;
      }
    }

    /// <summary>
    /// Returns an empty dictionary when no catalog entry matches the key or when the entry has no
    /// root names.
    /// </summary>
    public Dictionary<Type, string> ObtientTypesDataMasque()
    {
      int index;
      Dictionary<Type, string> lesRacines = new Dictionary<Type, string>();
      //recupere liste des rootname
      if ((index = TitreVList.CatalogTitreV.IndexOf("IRT_Data_Masque")) > -1)
      {
        // ObjectRealNames and XmlRootNames are paired by index, so ObjectRealNames must hold at
        // least as many items as XmlRootNames.
        for (int i = 0; i < TitreVList.CatalogTitreV[index].XmlRootNames.Count; i++)
        {
          // Each type is resolved from the real name prefixed with the namespace, so a name X
          // becomes RE2020.X. If the name does not resolve, the key is null, and if a type is
          // listed twice, the key is a duplicate. Dictionary.Add throws in both cases.
          lesRacines.Add(System.Type.GetType("RE2020." + TitreVList.CatalogTitreV[index].ObjectRealNames[i]), TitreVList.CatalogTitreV[index].XmlRootNames[i]);
        }
      }
      //puis les Type correspondant
      return lesRacines;
    }

    /// <summary>
    /// Searches the whole known list, not only the IRT_Data_Masque types, and throws instead of
    /// returning null when the name is absent.
    /// </summary>
    public Type ObtientTypeDataMasque(string unType)
    {
      Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
      int index;
      if ((index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
      {
        return TitreVList.KwnowTitresV[index].ObjectType;
      }
      throw new NotAKnownObject(unType);
    }
    public Dictionary<Type, string> ObtientTypesDataParoiOpaqueExt()
    {
      int index;
      Dictionary<Type, string> lesRacines = new Dictionary<Type, string>();
      //recupere liste des rootname
      if ((index = TitreVList.CatalogTitreV.IndexOf("IRT_Data_Paroi_Opaque_Ext")) > -1)
      {
        for (int i = 0; i < TitreVList.CatalogTitreV[index].XmlRootNames.Count; i++)
        {
          lesRacines.Add(System.Type.GetType("RE2020." + TitreVList.CatalogTitreV[index].ObjectRealNames[i]), TitreVList.CatalogTitreV[index].XmlRootNames[i]);
        }
      }
      //puis les Type correspondant
      return lesRacines;
    }

    /// <summary>
    /// Same body as ObtientTypeDataMasque, so any known name is accepted here as well.
    /// </summary>
    public Type ObtientTypeDataParoiOpaqueExt(string unType)
    {
      Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
      int index;
      if ((index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
      {
        return TitreVList.KwnowTitresV[index].ObjectType;
      }
      throw new NotAKnownObject(unType);
    }

    //Source ECS
    public Dictionary<Type, string> ObtientTypesDataSourceBallonBase()
    {
      // Same pattern keyed on IRT_Data_Source_Ballon_Base.
      int index;
      Dictionary<Type, string> lesRacines = new Dictionary<Type, string>();
      //recupere liste des rootname
      if ((index = TitreVList.CatalogTitreV.IndexOf("IRT_Data_Source_Ballon_Base")) > -1)
      {
        for (int i = 0; i < TitreVList.CatalogTitreV[index].XmlRootNames.Count; i++)
        {
          lesRacines.Add(System.Type.GetType("RE2020." + TitreVList.CatalogTitreV[index].ObjectRealNames[i]), TitreVList.CatalogTitreV[index].XmlRootNames[i]);
        }
      }
      //puis les Type correspondant
      return lesRacines;
    }

    public Type ObtientTypeDataSourceBallonBase(string unType)
    {
      Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
      int index;
      if ((index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
      {
        return TitreVList.KwnowTitresV[index].ObjectType;
      }
      throw new NotAKnownObject(unType);
    }
    public Dictionary<Type, string> ObtientTypesDataSourceBallonAppoint()
    {
      int index;
      Dictionary<Type, string> lesRacines = new Dictionary<Type, string>();
      //recupere liste des rootname
      if ((index = TitreVList.CatalogTitreV.IndexOf("IRT_Data_Source_Ballon_Appoint")) != -1)
      {
        for (int i = 0; i < TitreVList.CatalogTitreV[index].XmlRootNames.Count; i++)
        {
          lesRacines.Add(System.Type.GetType("RE2020." + TitreVList.CatalogTitreV[index].ObjectRealNames[i]), TitreVList.CatalogTitreV[index].XmlRootNames[i]);
        }
      }

      //puis les Type correspondant
      return lesRacines;
    }

    public Type ObtientTypeDataSourceBallonAppoint(string unType)
    {
      Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
      int index;
      if ((index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
      {
        return TitreVList.KwnowTitresV[index].ObjectType;
      };
      throw new NotAKnownObject(unType);
    }

    //Post Traitements
    public Dictionary<Type, string> ObtientTypesDataPostTraitement()
    {
      int index;
      Dictionary<Type, string> lesRacines = new Dictionary<Type, string>();
      //recupere liste des rootname
      if ((index = TitreVList.CatalogTitreV.IndexOf("IRT_Data_PostTraitement")) > -1)
      {
        for (int i = 0; i < TitreVList.CatalogTitreV[index].XmlRootNames.Count; i++)
        {
          lesRacines.Add(System.Type.GetType("RE2020." + TitreVList.CatalogTitreV[index].ObjectRealNames[i]), TitreVList.CatalogTitreV[index].XmlRootNames[i]);
        }
      }
      //puis les Type correspondant
      return lesRacines;
    }

    /// <summary>
    /// Status is reported before the search, so a message appears even when the lookup ends in
    /// NotAKnownObject.
    /// </summary>
    public Type ObtientTypeDataPostTraitement(string unType)
    {
      Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
      int index;
      if ((index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
      {
        return TitreVList.KwnowTitresV[index].ObjectType;
      }
      throw new NotAKnownObject(unType);
    }
  }
}
