/*
 * Typed on the interface, so any NORBEMEX_Permeabilite implementation can be stored.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
	internal class COMETH_Data_Permeabilite_Collection : COMETH_Data_Base_Collection<NORBEMEX_Permeabilite>
	{
	}
}
