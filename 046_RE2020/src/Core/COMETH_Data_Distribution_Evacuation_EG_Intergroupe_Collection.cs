/*
 * Defines an intergroupe subtype of the evacuation distribution data with no members of its own,
 * and a list of them that can be searched by each element's Index value.
 */
namespace RE2020.Core
{
    using RE2020.Core.Engine;

    using System;
    using System.Collections.Generic;

    internal class COMETH_Data_Distribution_Evacuation_EG_Intergroupe : COMETH_Data_Distribution_Evacuation_EG
    {

    }

    internal class COMETH_Data_Distribution_Evacuation_EG_Intergroupe_Collection : List<COMETH_Data_Distribution_Evacuation_EG_Intergroupe>
    {
        /// <summary>
        /// Scans the list in order and returns the first element whose Index equals aIndex, or null
        /// if none does. With Index values 3, 5, 5, a request for 5 returns the first of the two
        /// 5s, and a request for 4 returns null.
        /// </summary>
        public COMETH_Data_Distribution_Evacuation_EG_Intergroupe GetElementAtIndex(int aIndex)
        {
            foreach (COMETH_Data_Distribution_Evacuation_EG_Intergroupe element in this)
            {
                if (element.Index == aIndex)
                {
                    return element;
                }
            }
            return null;
        }
    }


}
