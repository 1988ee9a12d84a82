// Brought from 046_RE2020 (Math_GARTARA/COMETH_Math_GARTARA.cs): the simulator class 068 calls stands only there; namespace RE2020.Math_GARTARA -> RT2012.Math_GARTARA, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Math_GARTARA ;

 /// <summary>
	/// Fonctions Mathématiques pour le dossier XML TherBat
	/// </summary>
	public class COMETH_Math_GARTARA
	{
 
		/// <summary>
		/// Retourne la valeur X d'un point en fonction des valeurs de 2 autres points et de la valeur PointY
		/// </summary>
		/// <param name="X1"> X de  A</param>
		/// <param name="Y1"> Y de  A</param>
		/// <param name="X2"> X de  B</param>
		/// <param name="Y2"> Y de B</param>
		/// <param name="PointY">Valeur de Y du point inconnu</param>
		/// <returns></returns>
		public double Calcul_PointX_Courbe(double X1, double Y1, double X2, double Y2, double PointY)
		{
			//Calcul l'equation de la droite reliant A et B : Y = aX + b
			var a = (Y1 - Y2) / (X1 - X2);
			// This is the line through A and B; X1 = X2 divides by zero. Example: A(0,0) and
			// B(2,4) give a = 2 and b = 0, so PointY 6 returns 3.
			var b = -a * X1 + Y1;

			// A horizontal line (Y1 = Y2) makes a zero, so no finite X is returned.
			return (PointY - b) / a;
			}

		/// <summary>
		/// Retourne la valeur Y d'un point en fonction des valeurs de 2 autres points et de la valeur PointX
		/// </summary>
		/// <param name="X1"> X de  A</param>
		/// <param name="Y1"> Y de  A</param>
		/// <param name="X2"> X de  B</param>
		/// <param name="Y2"> Y de B</param>
		/// <param name="PointX">Valeur de X du point</param>
		/// <returns></returns>
		public double Calcul_PointY_Courbe(double X1, double Y1, double X2, double Y2, double PointX)
		{
			// Same line as above; a PointX outside [X1, X2] is extrapolated.
			var a = (Y1 - Y2) / (X1 - X2);
			var b = -a * X1 + Y1;

			return a * PointX + b;
		}


	}
