/*
 * Variant whose authorization and rolling-average methods are empty, so calling them leaves the
 * authorization arrays unchanged.
 */
namespace RE2020.Core.Engine

{
internal class COMETH_Saisons_Groupe_AlgoHallVirtuel : COMETH_Saison_Groupe

{

	public COMETH_Saisons_Groupe_AlgoHallVirtuel()

		: base()

	{

	}

	protected override void Calcul_Autorisation_Gr_Ch()

	{

	}

	protected override void Calcul_Autorisation_Gr_Fr()

	{

	}

	protected override void Calcul_Moyenne_Glissante_Th_C()

	{

	}

}

}
