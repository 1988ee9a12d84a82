// Brought from 046_RE2020 (Math_GARTARA/COMETH_Courbe_Affine_Morceau.cs): the simulator class 068 calls stands only there; namespace RE2020.Math_GARTARA -> RT2012.Math_GARTARA, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
namespace RT2012.Math_GARTARA ;

/// <summary>
/// Summary description for COMETH_Courbe_Affine_Morceau.
/// </summary>
/// 
public class COMETH_Courbe_Affine_Morceau : List<COMETH_Point>
{

	#region CONSTRUCTORS
	/// <summary>
	/// Starts empty, and Evaluate needs at least two points before it can bracket anything.
	/// </summary>
	public COMETH_Courbe_Affine_Morceau()
		:
		base()
	{
	}
	 
	/// <summary>
	/// Copies the given points but sorts them by X only when the first flag is passed and true.
	/// Evaluate relies on X being in ascending order.
	/// </summary>
	public COMETH_Courbe_Affine_Morceau(List<COMETH_Point> aListPoint, params bool[] lSort)
		:
		base(aListPoint)
	{
		if (lSort != null && lSort.Length > 0)
			if (lSort[0])
			{
				this.Sort(new Comparison<COMETH_Point>(Comparison));
			}
	}
	#endregion

	/// <summary>
	/// Orders points by ascending X, and equal X values compare as 0.
	/// </summary>
	public int Comparison(COMETH_Point a_Arg1, COMETH_Point a_Arg2)
	{
		if (a_Arg1.X < a_Arg2.X)
			return -1;
		else if (a_Arg1.X == a_Arg2.X)
			return 0;
		else
			return 1;
	}

	#region MEMBERS FUNCTIONS
	/// <summary>
	/// Walks the points to the first pair whose right X is at or above the abscissa. Outside the
	/// curve the end pair is kept, so the result is extrapolated. For example, with X values 0, 10,
	/// 20: 15 gives (10,20), -5 gives (0,10) and 25 gives (10,20).
	/// </summary>
	private COMETH_Point_Bracket SearchForBracketInterval(double a_abscisse)
	{
		IEnumerator<COMETH_Point> monIterator;
		COMETH_Point_Bracket l_Bracket;
		l_Bracket = new COMETH_Point_Bracket();

		monIterator= this.GetEnumerator();

		monIterator.MoveNext();
		l_Bracket[0] = monIterator.Current;
		monIterator.MoveNext();
		l_Bracket[1] = monIterator.Current;

		if (a_abscisse > l_Bracket.Couple_Point[1].X)
		{
			while (monIterator.MoveNext())
			{
				l_Bracket[0] = l_Bracket[1];
				l_Bracket[1] = monIterator.Current;
				if (a_abscisse <= l_Bracket[1].X)
					break;
			}
			
		}

		return l_Bracket;
	}

	public double Evaluate(double a_abscisse)
	{
		return SearchForBracketInterval(a_abscisse).Interpolate(a_abscisse);
	}

	/// <summary>
	/// This hides List.Add rather than overriding it, so a call made through a
	/// List&lt;COMETH_Point&gt; reference skips the re-sort.
	/// </summary>
	public void Add(COMETH_Point aArg1)
	{
		base.Add(aArg1);

		// Re-sorts after each insert so that X stays ascending for the bracket search.
		this.Sort(new Comparison<COMETH_Point>(Comparison));
	}
	public void Add(List<COMETH_Point> aArg1)
	{
		var l_enum = aArg1.GetEnumerator();
		while (l_enum.MoveNext())
		{
			base.Add(l_enum.Current);
		}

		this.Sort(new Comparison<COMETH_Point>(Comparison));
	}
	#endregion
}
