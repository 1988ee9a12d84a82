/*
 * Generic list that can find an element by its Index member, resolved at run time, and can be
 * filled by copying another list's items in order.
 */
using System;
using System.Xml.Serialization;
using System.Collections.Generic;

namespace RE2020
{
    public class COMETH_Data_Base_Collection<T> : List<T>
    {
        /// <param name="p">
        /// Index de l'élément rechercher
        /// </param>
        /// <returns>
        /// Element d'index fourni
        /// </returns>
        public T GetElementAtIndex(int p)
        {
            // dynamic binds h.Index at run time, so T needs an Index member or a
            // RuntimeBinderException is thrown. The first match wins, and no match returns
            // default(T), which is null for reference types.
            foreach (dynamic h in this)
            {
                if (h.Index == (dynamic)p)
                {
                    return h;
                }
            }
            return default(T);
        }



        public COMETH_Data_Base_Collection(List<T> aSource) : base()
        {
            foreach (T item in aSource)
            {
                this.Add(item);
            }
        }

        public COMETH_Data_Base_Collection()
        {

        }

        ~COMETH_Data_Base_Collection()
        {

        }
    }
}
