// Brought from 046_RE2020 (Core/Engine/COMETH_Saisons_Groupe_AlgoHallVirtuel.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH

{
/// <summary>
/// Seasonal averaging and permission steps do nothing, so permissions keep values set elsewhere.
/// </summary>
public class COMETH_Saisons_Groupe_AlgoHallVirtuel : COMETH_Saison_Groupe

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
