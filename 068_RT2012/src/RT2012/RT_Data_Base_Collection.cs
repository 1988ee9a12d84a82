/*
 * Keeps RT_Data_Objet_Base items in a list whose Index values must be unique, with lookup and
 * removal either by list position or by that Index. Every insertion goes through OnInsert, which
 * rejects a repeated Index before the item is stored.
 */
using System;
using System.Collections;
using System.Linq;
using System.Runtime.InteropServices;
using RT2012.Extensions;

namespace RT2012
{
    [ProgId("RT2012.RT_Data_Base_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Base_Collection: CollectionBase
    {
        #region constructeurs / destructeurs

        public RT_Data_Base_Collection() : base(0)
        {
        }
        ~RT_Data_Base_Collection()
        {
        }
        #endregion
        public void Add(RT_Data_Objet_Base aObjet)
        {
            List.Add(aObjet);
        }
        public void Remove_At(int aIndice)
        {
            List.RemoveAt(aIndice);
        }

        public virtual void RemoveElementAtIndex(int aIndex)
        {
            // Returns right after removing the first match, since going on with the foreach after
            // List.Remove would use an enumerator over a changed list.
            foreach (RT_Data_Objet_Base aObj in this)
            {
                if (aObj.Index == aIndex)
                {
                    this.List.Remove(aObj);
                    return;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public RT_Data_Objet_Base GetElementAtIndex(int aIndex)
        {
            foreach (RT_Data_Objet_Base aObj in this)
            {
                if (aObj.Index == aIndex)
                    return aObj;
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Works by list position, not by Index.
        /// </summary>
        public RT_Data_Objet_Base Get_At(int aId)
        {
            return ((RT_Data_Objet_Base)(this.List[aId]));
        }


        // Méthode rajouté pour introduire des tests d'integrité
        public virtual int GetIdAtIndex(int aIndex)
        {
            // Gives the list position of the item with that Index, usable with Get_At or
            // Remove_At; a missing Index raises InputDataException here instead of
            // IndexOutOfRangeException.
            for (int i = 0; i < Count; i++)
            {
                if (((RT_Data_Objet_Base)(this.List[i])).Index == aIndex)
                    return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }


        protected override void OnInsert(int index, object value)
        {
            // Index is read dynamically, so a value without an Index member fails at run time; the
            // new item is not in the list yet and is never compared with itself.
            dynamic aNouvelObjet = value;
            foreach (dynamic aObj in this)
            {
                if(aObj.Index == aNouvelObjet.Index)
                {
                    throw new InputDataException("Plusieurs élements d'index "+aObj.Index+" sont présent dans la collection "+ this.GetType().ToString()+". Veuillez vérifier l'unicité de votre jeu de données.");
                }
            }
            base.OnInsert(index, value);
        }
        public int Size
        {
            get
            {
                return List.Count;
            }
        }
    }
}
