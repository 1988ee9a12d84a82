/*
 * Declares a collection type whose elements are COMETH_Aeration objects, adding no members beyond
 * those inherited from COMETH_Collection_Base.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Classe COMETH_Aeration_Collection.
    /// </summary>
    /// <seealso cref="RE2020.Core.Engine.COMETH_Collection_Base&lt;RE2020.Core.Engine.COMETH_Aeration&gt;" />
    internal class COMETH_Aeration_Collection : COMETH_Collection_Base<COMETH_Aeration>
    {
        public COMETH_Aeration_Collection()
        {
        }
    }
}
