// Brought from 046_RE2020 (Core/Engine/COMETH_Recuperateur_EG_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
	/// <summary>
	/// Recuperators read by the intergroup distribution's GetSources.
	/// </summary>
	public class COMETH_Recuperateur_EG_Collection : COMETH_Collection_Base<COMETH_Recuperateur_EG>
	{
	}
}
