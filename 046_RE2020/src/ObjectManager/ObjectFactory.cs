/*
 * Resolves data types for extension families from the TitreV catalogue. Each family has a pair of
 * methods. The plural one turns the catalogue entry for its extension interface into a map from
 * runtime Type to XML root name. The singular one posts a status message and returns the type
 * registered under a given name in the known-TitreV list, throwing NotAKnownObject when the name
 * is absent. The constructor fills that list first; Pool_ObjectFactory hands out one instance per
 * managed thread.
 */
using System;
using System.Collections.Generic;
using static RE2020.Core.COMETH_Status;

namespace RE2020.ObjectManager ;

internal class ObjectFactory
{


  #region CONSTRUCTOR
  /// <summary>
  /// Fills the known-TitreV list only when it is empty. Further factories, such as one per thread
  /// from Pool_ObjectFactory, therefore don't add the known entries again, and the status message
  /// is posted only on that first fill.
  /// </summary>
  internal ObjectFactory()
  {
    if (TitreVList.KwnowTitresV.Count == 0)
    {
      //On peuple le catalogue des titres V avec le titre connus
      TitreVList.AddKnownTitreV();
      Status.Declenche_Status("Construction du catalogue des Titres V");
    }
  }
  #endregion

  /// <summary>
  /// Returns an empty map when the catalogue has no entry for this interface name. Otherwise, for
  /// every i below the XmlRootNames count, the type named "RE2020." + ObjectRealNames[i] maps to
  /// XmlRootNames[i]. For example, root names ["A"] with real names ["X.Y"] yield {RE2020.X.Y →
  /// "A"}.
  /// </summary>
  internal Dictionary<Type, string> ObtientTypesDataGenerateurInstantane()
	{
		Dictionary<Type, string> l_Resultat = new();
		int l_index;
		if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Generateur_Instantane_Extension")) > -1)
		{
			for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
			{
				// Type.GetType gets no assembly name here, so it searches only the calling
				// assembly and the core library and returns null for unknown names. Dictionary.Add
				// throws on a null key, and also when two names resolve to the same type.
				l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
			}
		}
		return l_Resultat;
	}

	/// <summary>
	/// Searches the known-TitreV list, not this family's catalogue entry, so any known name returns
	/// its type here. The status message is posted before the search, even when NotAKnownObject is
	/// then thrown.
	/// </summary>
	public Type ObtientTypeDataGenerateurInstantane(string unType)
	{
		Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
		int l_index;
		if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
		{
			return TitreVList.KwnowTitresV[l_index].ObjectType;
		}
		throw new NotAKnownObject(unType);
	}

  
	
	/// <summary>
	/// Same pattern for the Source_Ballon_Base entry; a missing entry still gives an empty map
	/// rather than an error.
	/// </summary>
	public Dictionary<Type, string> ObtientTypesDataSourceBallon()
	{
		Dictionary<Type, string> l_Resultat = new();
		int l_index;
		if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Source_Ballon_Base_Extension")) > -1)
		{
			for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
			{
				l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
			}
		}
		return l_Resultat;
	}

	/// <summary>
	/// Identical to the other singular lookups: the family named in the method does not narrow the
	/// search.
	/// </summary>
	public Type ObtientTypeDataSourceBallon(string unType)
	{
		Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
		int l_index;
		if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
		{
			return TitreVList.KwnowTitresV[l_index].ObjectType;
		}
		throw new NotAKnownObject(unType);
	}

  /// <summary>
  /// Map for the Source_Ballon_Appoint entry; keys come from ObjectRealNames, values from
  /// XmlRootNames.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataSourceBallonAppoint()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Source_Ballon_Appoint_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// Returns the registered ObjectType as stored, so no "RE2020." prefix is added here, unlike in
  /// the map builders.
  /// </summary>
  public Type ObtientTypeDataSourceBallonAppoint(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }

  /// <summary>
  /// Map for the Source_Amont entry; a Dictionary need not keep the catalogue order when
  /// enumerated.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataSourceAmont()
	{
		Dictionary<Type, string> l_Resultat = new();
		int l_index;
		if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Source_Amont_Extension")) > -1)
		{
			for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
			{
				l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
			}
		}
		return l_Resultat;
	}

	/// <summary>
	/// An unknown name throws NotAKnownObject only after the status message has been posted.
	/// </summary>
	public Type ObtientTypeDataSourceAmont(string unType)
	{
		Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
		int l_index;
		if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
		{
			return TitreVList.KwnowTitresV[l_index].ObjectType;
		}

		throw new NotAKnownObject(unType);
	}

	
  /// <summary>
  /// Map for the Ventilation_Mecanique entry; each call builds a new dictionary, so a caller's
  /// changes don't reach later calls.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataVentilationMecanique()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Ventilation_Mecanique_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// Matches whatever IndexOf on KwnowTitresV treats as equal to unType.
  /// </summary>
  public Type ObtientTypeDataVentilationMecanique(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }

  /// <summary>
  /// Map for the Distribution_Intergroupe_ECS entry, found by its exact interface-name string.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataDistributionIntergroupeECS()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Distribution_Intergroupe_ECS_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// The search is shared with every family; only the method name differs.
  /// </summary>
  public Type ObtientTypeDataDistributionIntergroupeECS(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }

  /// <summary>
  /// Map for the Espace_Tampon entry; an entry with zero root names gives an empty map, as a
  /// missing entry does.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataEspaceTampon()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Espace_Tampon_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// Returns the ObjectType stored on the matched known-TitreV entry.
  /// </summary>
  public Type ObtientTypeDataEspaceTampon(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }

  /// <summary>
  /// Map for the Distribution_Intergroupe_Chaud entry.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataDistributionIntergroupeChaud()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Distribution_Intergroupe_Chaud_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// The exception thrown for an absent name is built from unType.
  /// </summary>
  public Type ObtientTypeDataDistributionIntergroupeChaud(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }

  /// <summary>
  /// Map for the Distribution_Intergroupe_Mixte entry.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataDistributionIntergroupeMixte()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Distribution_Intergroupe_Mixte_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// Same search over the whole known-TitreV list.
  /// </summary>
  public Type ObtientTypeDataDistributionIntergroupeMixte(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }

  /// <summary>
  /// Map for the Production_Stockage entry.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataProductionStockage()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Production_Stockage_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// Same search; the first matching index wins.
  /// </summary>
  public Type ObtientTypeDataProductionStockage(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }


  /// <summary>
  /// Map for the entry named Gestion_Regulation_Thermostat_Ballon, which the method name shortens.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataGestionRegulationThermostat()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Gestion_Regulation_Thermostat_Ballon_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// Same search over the known-TitreV list.
  /// </summary>
  public Type ObtientTypeDataGestionRegulationThermostat(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }


  /// <summary>
  /// Map for the Boucle_Solaire_ProdCAD entry.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataBoucleSolaireProdCAD()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Boucle_Solaire_ProdCAD_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// Same search; the result does not depend on the ProdCAD catalogue entry.
  /// </summary>
  public Type ObtientTypeDataBoucleSolaireProdCAD(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }
  
  /// <summary>
  /// Map for the Gestion_Auto_Protection_Mobile catalogue entry.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataGestionAutoPM()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Gestion_Auto_Protection_Mobile_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// Same search; a status message is posted on every call, found or not.
  /// </summary>
  public Type ObtientTypeDataGestionAutoPM(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }

  /// <summary>
  /// Map for the Ballon_Decentralise entry.
  /// </summary>
  public Dictionary<Type, string> ObtientTypesDataBallonDecentralise()
  {
    Dictionary<Type, string> l_Resultat = new();
    int l_index;
    if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Ballon_Decentralise_Extension")) > -1)
    {
      for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
      {
        l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
      }
    }
    return l_Resultat;
  }

  /// <summary>
  /// Same search and the same NotAKnownObject on failure.
  /// </summary>
  public Type ObtientTypeDataBallonDecentralise(string unType)
  {
    Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
    int l_index;
    if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
    {
      return TitreVList.KwnowTitresV[l_index].ObjectType;
    }

    throw new NotAKnownObject(unType);
  }
  
	/// <summary>
	/// Map for the Distribution_Rafraichissement_Direct entry.
	/// </summary>
	public Dictionary<Type, string> ObtientTypesDataDistributionRafraichissementDirect()
	{
		Dictionary<Type, string> l_Resultat = new();
		int l_index;
		if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Distribution_Rafraichissement_Direct_Extension")) > -1)
		{
			for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
			{
				l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
			}
		}
		return l_Resultat;
	}

	/// <summary>
	/// Same search over the known-TitreV list.
	/// </summary>
	public Type ObtientTypeDataDistributionRafraichissementDirect(string unType)
	{
		Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
		int l_index;
		if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
		{
			return TitreVList.KwnowTitresV[l_index].ObjectType;
		}

		throw new NotAKnownObject(unType);
	}

	/// <summary>
	/// Map for the Emission_Rafraichissement_Direct entry; it builds the same key-value pairs as
	/// every other family map.
	/// </summary>
	public Dictionary<Type, string> ObtientTypesDataEmissionRafraichissementDirect()
	{
		Dictionary<Type, string> l_Resultat = new();
		int l_index;
		if ((l_index = TitreVList.CatalogTitreV.IndexOf("IData_Emission_Rafraichissement_Direct_Extension")) > -1)
		{
			for (int i = 0; i < TitreVList.CatalogTitreV[l_index].XmlRootNames.Count; i++)
			{
				l_Resultat.Add(Type.GetType("RE2020." + TitreVList.CatalogTitreV[l_index].ObjectRealNames[i]), TitreVList.CatalogTitreV[l_index].XmlRootNames[i]);
			}
		}
		return l_Resultat;
	}

	/// <summary>
	/// Same search, returning the stored ObjectType or throwing NotAKnownObject.
	/// </summary>
	public Type ObtientTypeDataEmissionRafraichissementDirect(string unType)
	{
		Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
		int l_index;
		if ((l_index = TitreVList.KwnowTitresV.IndexOf(unType)) != -1)
		{
			return TitreVList.KwnowTitresV[l_index].ObjectType;
		}

		throw new NotAKnownObject(unType);
	}



}
