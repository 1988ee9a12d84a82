/*
 * Typed collection of hybrid natural ventilation input records, from the generic base.
 */
namespace RE2020.Core
{
	internal class COMETH_Data_Ventilation_Naturelle_Hybride_Collection : COMETH_Data_Base_Collection<COMETH_Data_Ventilation_Naturelle_Hybride>
	{

	}
}
