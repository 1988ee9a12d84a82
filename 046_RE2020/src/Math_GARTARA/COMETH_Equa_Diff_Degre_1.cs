/*
 * Steps dy/dt = -A·y + B over Δt from the previous value. Solve returns the exact end value, which
 * grows linearly when A is zero. Solve_Moyenne returns the exact mean over the step.
 */
using System;
namespace RE2020.Math_GARTARA ;

/// <summary>
/// Summary description for Eq_Diff_Degre_1.
/// </summary>
internal class COMETH_Equa_Diff_Degre_1
{
	public double Solve(double a_Y_t_1, double a_A, double a_B, double a_Delta_t)
	{
		double l_resultat;

		if (a_A == 0)
		{
			l_resultat = a_B * a_Delta_t + a_Y_t_1;
		}
		else
		{
			l_resultat = (a_Y_t_1 - a_B / a_A) * Math.Exp(-a_A * a_Delta_t) + a_B / a_A;
		}

			return l_resultat;
	}


		public double Solve_Moyenne(double a_Y_t_1, double a_A, double a_B, double a_Delta_t)
	{
		double l_resultat = (a_Y_t_1 - a_B / a_A) * (1 - Math.Exp(-a_A * a_Delta_t)) / (a_A * a_Delta_t) + a_B / a_A;

		return l_resultat;
	}

}
