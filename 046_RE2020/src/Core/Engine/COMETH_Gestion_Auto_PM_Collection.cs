/*
 * Typed collection that adds nothing to its base class.
 */
namespace RE2020.Core.Engine
{
	internal class COMETH_Gestion_Auto_PM_Collection : COMETH_Collection_Base<IMoteur_CTRL_Gestion_Auto_PM_Extension>
	{
	}
}
