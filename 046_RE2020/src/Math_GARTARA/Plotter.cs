/*
 * Samples a solver function on a regular grid and writes one "x;f(x)" line per point to
 * Plotter.txt in the working directory. Numbers use the current culture's default formatting.
 */
using System;
using System.IO;
using RE2020.Core.Exceptions ;

namespace RE2020.Math_GARTARA ;
internal class Plotter
{
	private Plotter()
	{

	}

	~Plotter()
	{

	}
	public void Plot(NORBEMEX_Entree_Solveur aFonctionAPlotter, double aXMin, double aXMax, double aPas)
	{
		using (StreamWriter tw = new StreamWriter("Plotter.txt"))
			try
			{

				if (aXMax < aXMin)
				{
					throw (new SimulationException("La Valeur maximale doit être supérieure à la valeur minimale"));
				}

				// The point count is floor((max−min)/step), and aXMax itself is never written. For
				// example, 0 to 1 by 0.25 writes x = 0, 0.25, 0.5 and 0.75.
				var lNbreIter = (int)Math.Floor((aXMax - aXMin) / aPas);

				double[] l_resultat = new double[lNbreIter];

				for (int i = 0; i < lNbreIter; i++)
				{
					var _currentXWithoutOffset = aXMin + i * aPas;
					tw.WriteLine(_currentXWithoutOffset.ToString() + ";" + aFonctionAPlotter.Function_To_Solve(_currentXWithoutOffset).ToString());
				}
			}
			finally
			{
				tw.Close();
			}
	}
}
