using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Collection de ventilation mécanique
	/// </summary>
	internal class COMETH_Data_Ventilation_Mecanique_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Ventilation_Mecanique>
	{

	}
}
