using System;
using System.Collections;
using System.Diagnostics.CodeAnalysis;

namespace RE2020
{
  /// <summary>
  /// Collection des objets de données héritant de la base RT_Data_Objet_Base et de la
  /// méthode des liaisons analytiques.
  /// </summary>
  /// 
  [SuppressMessage("Style", "IDE0028:Simplifier l’initialisation de collection", Justification = "<En attente>")]
  public class RT_Data_Base_Collection : CollectionBase
  {
    // Sous traite de constructeurs, destructeurs
    public RT_Data_Base_Collection()
      : base()
    {
    }
    ~RT_Data_Base_Collection()
    { }

    // Sous traite de méthodes publiques
    // Insertion d'un élément dans la collection
    public void Add(RT_Data_Objet_Base aObjet)
    {
      List.Add(aObjet);
    }

    // Suppression d'un élément de la collection
    public void Remove_At(int aIndice)
    {
      List.RemoveAt(aIndice);
    }

    // Override et implantation
    // Suppression de l'élément d'Id (<=>Index) donné pour l'objet
    public virtual void RemoveElementAtIndex(int aIndex)
    {
      // Returning right after Remove stops the enumeration from going on over a modified list,
      // which would throw. Only the first match is removed. A missing Index throws
      // IndexOutOfRangeException.
      foreach (RT_Data_Objet_Base mDataObject in this)
      {
        if (mDataObject.Index == aIndex)
        {
          List.Remove(mDataObject);
          return;
        }
      }
      throw (new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas"));
    }

    // Recherche de l'élément d'Id donné pour l'objet
    public RT_Data_Objet_Base GetElementAtIndex(int aIndex)
    {
      foreach (RT_Data_Objet_Base mDataObject in this)
      {
        if (mDataObject.Index == aIndex)
        {
          return (mDataObject);
        }
      }
      throw (new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas"));
    }

    // Méthode de recherche
    public RT_Data_Objet_Base Get_At(int aId)
    {
      // aId is the list position, not the Index. An out-of-range position throws
      // ArgumentOutOfRangeException.
      return ((RT_Data_Objet_Base)List[aId]);
    }

    // Recherche de l'Id d'un élément portant un numero d'Index donné
    public virtual int GetIdAtIndex(int aIndex)
    {
      // Maps an Index to its position. With Indexes 5 and 9 stored in that order, GetIdAtIndex(9)
      // returns 1. A missing Index throws InputDataException, unlike the lookups above.
      for (int i = 0; i < Count; i++)
      {
        if (((RT_Data_Objet_Base)List[i]).Index == aIndex) { return (i); }
      }
      throw (new InputDataException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas"));
    }

    /// <summary>
    /// Runs before every List.Add or List.Insert. A duplicate Index throws and nothing is inserted.
    /// Dynamic binding accepts any item with an Index member; an item without one fails at run
    /// time.
    /// </summary>
    protected override void OnInsert(int index, object value)
    {
      dynamic mAdd = value;

      foreach (dynamic mObject in this)
      {
        if ((mObject.Index) == (mAdd.Index))
        {
          throw (new InputDataException("Plusieurs élements d'index " + mObject.Index + " sont présent dans la collection " + this.GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données."));
        }
      }
      base.OnInsert(index, value);
    }


    // Accesseur de la propriété 'Taille de la liste'
    public int Size
    {
      get
      {
        return (List.Count);
      }
    }
  }
}
