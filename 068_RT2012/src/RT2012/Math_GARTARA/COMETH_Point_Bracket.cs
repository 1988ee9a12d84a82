// Brought from 046_RE2020 (Math_GARTARA/COMETH_Point_Bracket.cs): the simulator class 068 calls stands only there; namespace RE2020.Math_GARTARA -> RT2012.Math_GARTARA, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012.Math_GARTARA ;

/// <summary>
/// Summary description for COMETH_Point_Bracket.
/// </summary>
public class COMETH_Point_Bracket
{
	// Attributes
	private COMETH_Point[ ] m_Couple_Point;

	public COMETH_Point_Bracket()
	{
		this.m_Couple_Point = new COMETH_Point[2];
	}

	public COMETH_Point_Bracket(COMETH_Point aPoint0, COMETH_Point aPoint1)
	{
		this.m_Couple_Point = new COMETH_Point[2]; 
		this.m_Couple_Point[0] = aPoint0;
		this.m_Couple_Point[1] = aPoint1;
	}

	#region Property Accessors
	public COMETH_Point[ ] Couple_Point 
	{ 
	get => this.m_Couple_Point; 
	set => this.m_Couple_Point = value;	
	}

	public COMETH_Point this[int i] 
	{
		get => this.m_Couple_Point[i];
		set => this.m_Couple_Point[i] = value; 
	}

	#endregion

	/// <summary>
	/// Index 0 and index 1 are the two ends, and outside them the line is extended. Example: (0,0)
	/// and (10,20) give 10 at 5. Equal X at both ends gives a zero denominator.
	/// </summary>
	public double Interpolate(double a_abscisse)
	{
		// le resultat est défini par une interpolation linéaire  suite sur les valeurs de x_min et x_max connues.
		double l_resultat = m_Couple_Point[0].Y + ((a_abscisse - m_Couple_Point[0].X) / (m_Couple_Point[1].X - m_Couple_Point[0].X)) * (m_Couple_Point[1].Y - m_Couple_Point[0].Y);

		return l_resultat;
	}
}
