using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Collection des Puits climatique
	/// </summary>
	internal class COMETH_Data_Puits_Climatique_Collection : COMETH_Data_Base_Collection<NORBEMEX_Puits_Climatique>
	{
	}
}
