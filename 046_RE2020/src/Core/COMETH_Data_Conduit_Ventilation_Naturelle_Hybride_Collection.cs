/*
 * Typed collection of COMETH_Data_Conduit_Ventilation_Naturelle_Hybride records, built on the
 * generic base collection.
 */
namespace RE2020.Core
{
	internal class COMETH_Data_Conduit_Ventilation_Naturelle_Hybride_Collection : COMETH_Data_Base_Collection<COMETH_Data_Conduit_Ventilation_Naturelle_Hybride>
	{
	}
}
