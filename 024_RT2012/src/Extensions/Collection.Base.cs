using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Collections;
using System.Runtime.InteropServices;

namespace RT2012.Extensions
{
    /// <summary>
    /// Base class for Weather collections on Extensions interfaces
    /// Collection of AirNode. Provides collection for object type RT_Data_Object_Base with an index unicity behaviour
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Data_Base_Collection : CollectionBase
    {
        /// <summary>
        /// Static, so every live collection subscribes, and a single CheckDataEvent call validates
        /// all of them.
        /// </summary>
        internal static event EventHandler CheckDataEventHandler;

        /// <summary>Instanciate Data_Base_Collection</summary>
        public Data_Base_Collection()
            : base(0)
        {
            // Each instance adds its own handler. The static event keeps the collection reachable
            // until CleanCheckDataEvent is called.
            CheckDataEventHandler += new EventHandler(CheckData);
        }

        /// <summary>Garbage Collector</summary>
        ~Data_Base_Collection()
        {
            // Builds a new delegate for the same instance method, which equals the one that was
            // added, so the removal does find it.
            CheckDataEventHandler -= new EventHandler(CheckData);
        }

        /// <summary>Remove Index</summary>
        /// <param name="aIndice">Index to remove</param>
        public void Remove_At(int aIndice)
        {
            this.List.RemoveAt(aIndice);
        }

        /// <summary>Data Object unicity controler</summary>
        /// <exception cref="InputDataException">Permet de controler l'unicité des indexs des objets de la collections</exception>
        public static void CheckDataEvent()
        {
            // Checks every subscribed collection in turn; the first duplicate found throws and
            // stops the remaining checks.
            if (CheckDataEventHandler != null) CheckDataEventHandler(null, null);
        }

        /// <summary>Clean CheckDataEvent</summary>
        public static void CleanCheckDataEvent()
        {
            // Drops all subscriptions at once, so later CheckDataEvent calls do nothing until new
            // collections are created.
            CheckDataEventHandler = null;
        }

        internal void CheckData(object Sender, EventArgs e)
        {
            CheckUniqueness();
        }

        /// <summary>Checks the uniqueness of the Data object Index</summary>
        public virtual void CheckUniqueness()
        {
            List<int> myListIndex = new List<int>();

            // Each entry is cast to Data_Object_Base, so a foreign type throws
            // InvalidCastException. An empty collection passes.
            foreach (Data_Object_Base element in this)
            {
                // List.Contains makes the check quadratic in the collection size.
                if (myListIndex.Contains(element.Index))
                {
                    throw new InputDataException("Plusieurs élements d'index " + element.Index + " sont présent dans la collection "
                        + this.GetType().ToString()
                        + ". Veuillez vérifier l'unicité de votre jeu de données.");
                }
                else
                {
                    myListIndex.Add(element.Index);
                }

            }
            myListIndex = null;
        }

        /// <summary>Size of the Data Collection</summary>
        /// <value>The size.</value>
        public int Size
        {
            get { return List.Count; }
        }

    }
}
