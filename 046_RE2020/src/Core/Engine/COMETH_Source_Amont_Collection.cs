/*
 * Typed collection of IMoteur_Source_Amont engines that adds no members of its own.
 */
namespace RE2020.Core.Engine
{
	internal class COMETH_Source_Amont_Collection : COMETH_Collection_Base<IMoteur_Source_Amont>
	{
		public COMETH_Source_Amont_Collection()
		{
		}
	}
}
