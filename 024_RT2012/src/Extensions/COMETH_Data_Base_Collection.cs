using System.Collections.Generic;
using System;

namespace RT2012.Extensions
{
    /// <summary>
    /// Collection Liste template base class for all RT Extensions
    /// Contains single RT element XML Object to be used on Serialization
    /// </summary>
    /// <typeparam name="T">RT element Type</typeparam>
    public class COMETH_Data_Base_Collection<T> : List<T>
    {
        /// <summary>
        /// Return an empty COMETH_Data_Base_Collection
        /// </summary>
        public COMETH_Data_Base_Collection()
        {
        }

        /// <summary>
        /// Return a generic COMETH_Data_Base_Collection based on List<T> instance
        /// </summary>
        /// <param name="aSource">List<T> instance Element</param>
        public COMETH_Data_Base_Collection(List<T> aSource)
        {
            // for all elements of the instance List<T>
	        foreach (T element in aSource)
	        {
		        // Copies element by element into this list; a null aSource throws when the foreach
		        // starts.
		        this.Add(element);
	        }
        }

        ~COMETH_Data_Base_Collection()
        {
        }

        /// <summary>
        /// Get the element of the List at the position p of the list.
        /// As opposed to the default behavior seen in the debugger, the index was not explicite in the List<T> Class
        /// </summary>
        /// <param name="p"></param>
        public T GetElementAtIndex(int p)
        {
            // Searches by the element's own Index property rather than by list position. The first
            // match is returned, so a duplicate Index hides the later elements.
            foreach (T element in this)
            {
                // Resolved at run time. An element without an Index member throws a
                // RuntimeBinderException, and a value outside the int range throws an
                // OverflowException because of checked.
                int Index = checked((int)((dynamic)element).Index);
                if (Index == p)
                    return element;
            }
            // No match returns null for reference types and the zero value for value types.
            return default(T);
        }
    }
}
