// Brought from 046_RE2020 (Core/COMETH_Data_Distribution_Evacuation_EG_Intergroupe_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{

    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Adds no members of its own. It exists as a distinct element type for the collection below
    /// and carries everything from COMETH_Data_Distribution_Evacuation_EG.
    /// </summary>
    public class COMETH_Data_Distribution_Evacuation_EG_Intergroupe : COMETH_Data_Distribution_Evacuation_EG
    {

    }

    public class COMETH_Data_Distribution_Evacuation_EG_Intergroupe_Collection : List<COMETH_Data_Distribution_Evacuation_EG_Intergroupe>
    {
        /// <summary>
        /// Scans the list in order and returns the first element whose Index equals aIndex, so with
        /// duplicate indexes later matches are never reached. It returns null for an empty list or
        /// when nothing matches, so callers must check the result.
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
