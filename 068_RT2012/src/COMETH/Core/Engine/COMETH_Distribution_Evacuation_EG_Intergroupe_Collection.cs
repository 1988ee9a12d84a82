// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Evacuation_EG_Intergroupe_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
	/// <summary>
	/// Holds intergroup grey-water branches. A lookup by Index scans them linearly and returns the
	/// first match, and Run executes each branch's hourly sequence in enumeration order.
	/// </summary>
	public class COMETH_Distribution_Evacuation_EG_Intergroupe_Collection : COMETH_Collection_Base<COMETH_Distribution_Evacuation_EG_Intergroupe>
	{
		public COMETH_Distribution_Evacuation_EG_Intergroupe GetElementAtIndex(int aIndex)
		{
			foreach (COMETH_Distribution_Evacuation_EG_Intergroupe distribution in this)
			{
				if (distribution.Index == aIndex)
				{
					return distribution;
				}
			}
			// Gives null when no branch has that Index, so callers must check before use.
			return null;
		}

		public void Run()
		{
			foreach (COMETH_Distribution_Evacuation_EG_Intergroupe distribution in this)
			{
				distribution.Run();
			}
		}
	}
}
