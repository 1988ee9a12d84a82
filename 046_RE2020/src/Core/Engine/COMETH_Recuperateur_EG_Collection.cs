/*
 * Typed list of recovery units; all behaviour comes from COMETH_Collection_Base.
 */
namespace RE2020.Core.Engine
{
	internal class COMETH_Recuperateur_EG_Collection : COMETH_Collection_Base<COMETH_Recuperateur_EG>
	{
	}
}
