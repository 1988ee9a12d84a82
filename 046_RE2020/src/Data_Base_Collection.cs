using System;
using System.Collections;
using System.Collections.Generic;
using RE2020.GARTARADecoration;

namespace RE2020
{
  /// <summary>
  /// Introduction pour le projet RE2020
  /// </summary>
  public class Data_Base_Collection : CollectionBase
  {
    // Sous traite de constructeurs, destructeurs
    public Data_Base_Collection() : base()
    {
      // Each new collection subscribes to the static event, so one CheckDataEvent call checks
      // every collection still subscribed.
      CheckDataEventHandler += CheckData;
    }
    ~Data_Base_Collection()
    {
      CheckDataEventHandler -= CheckData;
    }

    // Publications des events...
    #region Data events managing...

    internal static event EventHandler CheckDataEventHandler;

    #endregion

    // Sous traite de méthodes publiques
    public void Remove_At(int aIndice)
    {
      List.RemoveAt(aIndice);
    }

    // ... Methodes d'event CheckData...
    // Provoque un event pour vérifications de chaque element (objet de données héritants de Data_Object_Base)
    public static void CheckDataEvent()
    {
      // The event is null when nothing has subscribed or after CleanCheckDataEvent, and then no
      // check runs.
      if (CheckDataEventHandler != null)
      {
        CheckDataEventHandler(null, null);
      }
    }

    /// <summary>
    /// Drops every subscription at once. Only collections built after this call are checked again.
    /// </summary>
    public static void CleanCheckDataEvent()
    {
      CheckDataEventHandler = null;
    }

    // Si l'objet reçoit le message CheckData de l'application alors il :
    internal void CheckData(object Sender, EventArgs e)
    {
      CheckUniqueness(); // ... vérifie l'unicité des IDs des élements de la liste
    }

    /// <summary>
    /// Throws on the first repeated Index. An empty collection passes. Each Contains scans the
    /// list, so cost grows with the square of the count.
    /// </summary>
    public virtual void CheckUniqueness()
    {
      List<int> mList = new List<int>();

      // Every item must derive from Data_Object_Base or the foreach cast throws.
      foreach (Data_Object_Base mItem in this)
      {
        if (mList.Contains(mItem.Index) == true)
        {
          throw (new InputDataException("Plusieurs élements d'index " + mItem.Index + " sont présent dans la collection " + this.GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données."));
        }
        mList.Add(mItem.Index);
      }
      mList = null;
    }

    // Accesseurs généraux : taille de la collection
    public int Size
    {
      get
      {
        return (List.Count);
      }
    }
  }
}
