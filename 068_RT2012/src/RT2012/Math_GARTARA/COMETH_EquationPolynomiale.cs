// Brought from 046_RE2020 (Math_GARTARA/COMETH_EquationPolynomiale.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace RT2012.Math_GARTARA ;

/// <summary>
/// Summary description for COMETH_EquationPolynomiale.
/// </summary>
public class COMETH_EquationPolynomiale
{
	// Attributes
	private int m_degree;

	/// <summary>
	/// coef[i] multiplies x^i; coef[0] is the constant term.
	/// </summary>
	private double[ ] m_coef;

	#region Property Accessors

	public int degree { get => m_degree; set => m_degree = value;}

	public double[ ] coef { get => m_coef; set => m_coef = value;}
	#endregion

	#region constructor 

	public COMETH_EquationPolynomiale() { }

	public COMETH_EquationPolynomiale(int degree) 
	{
		this.m_degree = degree;
		m_coef = new double[m_degree + 1]; 
	}

	/// <summary>
	/// Replaces the array allocated by this(degree). Its length is not checked against degree.
	/// </summary>
	public COMETH_EquationPolynomiale(int degree, double[ ] coef) : this(degree)
	{
		this.m_degree = degree; 
		this.m_coef = coef;
	}
	#endregion

	double[ ] Resoudre_1erDegree()
	{
		// Resolution equation de type a*x+b=0
		double[ ] resultat = new double[m_degree];

		if (this.coef[1] == 0)
		{
			throw (new SimulationException("Cette équation n'a pas de solutions (polynome constant)"));
		}
		else
			resultat[0] = (-this.coef[0]) / this.coef[1];

		return resultat;
	}

	/// <summary>
	/// Roots are returned as (−b − √Δ)/2a, then (−b + √Δ)/2a. Example: coef {−1, 0, 1} gives Δ = 4
	/// and roots −1, 1.
	/// </summary>
	double[ ] Resoudre_2ndDegree()
	{
		// Resolution equation de type a * x ^ 2 + b * x + c = 0
		double[ ] resultat = new double[m_degree]; // Resultat de la resolution
		double _delta = (coef[1] * coef[1]) - 4 * coef[2] * coef[0]; // discriminant de l'equation

		if (_delta >= 0.0)
		{
			double _sqrt_delta = Math.Pow(_delta, 0.5); // racine carré du discriminant

			// With a = 0 the discriminant is b², so this branch is always reached. degree then
			// stays set to 1 and a single root is returned.
			if (this.coef[2] == 0)
			{
				this.m_degree = 1;
				resultat = Resoudre_1erDegree();
			}
			else
			{
				resultat[0] = (-this.coef[1] - _sqrt_delta) / (2 * this.coef[2]);
				resultat[1] = (-this.coef[1] + _sqrt_delta) / (2 * this.coef[2]);
			}
		}
		else
		{
			throw (new SimulationException("Cette équation n'a pas de solutions réelles"));
		}
		return resultat;
	}
	/// <summary>
	/// Degrees other than 1 and 2 throw SimulationException, as do a constant polynomial and a
	/// negative discriminant.
	/// </summary>
	public double[ ] Resoudre()
	{
		// Resolution de l'equation polynomiale
		double[ ] resultat = null;

		switch (this.degree)
		{
			case 1:
				resultat = Resoudre_1erDegree();
				break;

			case 2:
				resultat = Resoudre_2ndDegree();
				break;

			default:
				break;
		}

		if (resultat == null)
			throw (new SimulationException("Degrée d'équation polynomiale non supporté"));

		return resultat;
	}

}
