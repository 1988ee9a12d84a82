// Brought from 046_RE2020 (Core/Engine/COMETH_Paroi_Ext_Espace_Tampon_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using RT2012.Extensions.EspaceTampon;
namespace COMETH
{
	/// <summary>
	/// Typed list of buffer-space exterior walls. Aue_Total walks every wall on each read, so it
	/// follows later additions and removals, and it is 0 for an empty list.
	/// </summary>
	public class COMETH_Paroi_Ext_Espace_Tampon_Collection : COMETH_Collection_Base<IMoteur_Paroi_Ext_Espace_Tampon>, IMoteur_Paroi_Ext_Espace_Tampon_Collection, IList<IMoteur_Paroi_Ext_Espace_Tampon>, ICollection<IMoteur_Paroi_Ext_Espace_Tampon>, IEnumerable<IMoteur_Paroi_Ext_Espace_Tampon>, System.Collections.IEnumerable
	{
		public double Aue_Total
		{
			get
			{
				double lAue_total = 0;
				foreach (IMoteur_Paroi_Ext_Espace_Tampon lParoi in this)
				{
					lAue_total += lParoi.Aue;
				}
				return lAue_total;
			}
		}
	}
}
