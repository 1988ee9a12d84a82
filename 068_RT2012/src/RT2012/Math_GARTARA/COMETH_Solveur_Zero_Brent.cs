// Brought from 046_RE2020 (Math_GARTARA/COMETH_Solveur_Zero_Brent.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;


namespace RT2012.Math_GARTARA
{
    /// <summary>
    /// Finds a root of Function_To_Solve in two stages: it steps outward from the start point in
    /// fixed increments until the function changes sign, then runs Brent's iteration, which mixes
    /// inverse quadratic interpolation, secant and bisection steps. Working points live in fields,
    /// so each call to Solve overwrites the state left by the previous one.
    /// </summary>
    public class COMETH_Solveur_Zero_Brent : NORBEMEX_Solveur_Zero_Brent
    {
        private double m_xmin;
        private double m_xmax;
        private double m_ymax;
        private uint m_Nmax = 0;
        private double m_Precision;
        private double m_Param_Recherche_Interval = 1.0;
        /// <summary>
        /// Each array holds one point as [x, f(x)]: b is the current best estimate, a the previous
        /// one, and c the point that keeps the root bracketed against b.
        /// </summary>
        private double[] m_a = new double[2];
        private double[] m_b = new double[2];
        private double[] m_c = new double[2];
        /// <summary>
        /// m_d is the step just taken and m_e the step before it; an interpolated step is accepted
        /// only when it is under half of m_e.
        /// </summary>
        private double m_d;
        private double m_e;
        private double m_xm;
        private double m_Tol;
        private uint m_N;
        private string m_CallerMsg;


        public COMETH_Solveur_Zero_Brent() { }

        /// <summary>
        /// aXmin is stored, but Solve recomputes m_xmin from xmax before using it, so the search
        /// starts at xmax. With the parameterless constructor, Precision and Nmax stay at zero and
        /// the main loop never runs.
        /// </summary>
        public COMETH_Solveur_Zero_Brent(double aPrecision, uint aNmax, double aXmin, double aXmax, string aMsg)
        {
            m_Precision = aPrecision;
            m_Nmax = aNmax;
            m_xmax = aXmax;
            m_xmin = aXmin;
            m_CallerMsg = aMsg;
        }

        public COMETH_Solveur_Zero_Brent(double aPrecision, uint aNmax, double aXmin, double aXmax, double aParamConstrInter, string aMsg)
        {
            m_Precision = aPrecision;
            m_Nmax = aNmax;
            m_xmax = aXmax;
            m_xmin = aXmin;
            m_Param_Recherche_Interval = aParamConstrInter;
            m_CallerMsg = aMsg;
        }

        public double xmin
        {
            get { return m_xmin; }
            set { m_xmin = value; }
        }

        public double xmax
        {
            get { return m_xmax; }
            set { m_xmax = value; }
        }
        /// <summary>
        /// xinit reads and writes the same field as xmax, so setting the start point replaces xmax.
        /// </summary>
        public double xinit
        {
            get { return m_xmax; }
            set { m_xmax = value; }
        }

        public double ymax
        {
            get { return m_ymax; }
            set { m_ymax = value; }
        }

        public double Precision
        {
            get { return m_Precision; }
            set { m_Precision = value; }
        }

        public uint Nmax
        {
            get { return m_Nmax; }
            set { m_Nmax = value; }
        }

        //Solve function
        public COMETH_SolutionSolveur Solve(NORBEMEX_Entree_Solveur aFunctionToSolve)
        {
            m_ymax = aFunctionToSolve.Function_To_Solve(m_xmax);
            double eps = 1E-323;
            double tmpUpper;
            if (Math.Abs(m_ymax) < m_Precision)
            {
                return new COMETH_SolutionSolveur(xmax, 0, m_Precision, 0, 0, false);
            }



            m_N = 0;
            m_b[0] = m_xmax;
            m_b[1] = ymax;
            m_Tol = m_Precision;

            // The first trial point lies one step from xmax, in the direction of the sign of
            // f(xmax): for xmax = 20, f(20) = +3 and a step of 1.0, it is 21.
            m_xmin = m_xmax + Math.Sign(m_b[1]) * m_Param_Recherche_Interval;

            m_a[0] = m_xmin;
            m_a[1] = aFunctionToSolve.Function_To_Solve(m_a[0]);





            int i = 0;
            while (Math.Sign(m_a[1]) == Math.Sign(m_b[1]))
            {
                i++;
                // The counter is tested before each new step, so the search gives up once points
                // up to 100 steps from xmax have been tried, that is up to xmax ± 100 with the
                // default step of 1.0.
                if (i == 100 || double.IsNaN(m_a[0]) == true)
                {
                    throw new COMETH.SimulationException("Un paramétrage incohérent rend le calcul impossible sur une des zones du projet.\n"+
                    "Il peut s'agir d'un déséquilibre important des paramètres de débits repris et soufflé non-compensé par une perméabilité suffisante et des entrées d'air ou de valeurs de paramètres d'inertie aberrantes.\n"+
                    " Vérifier votre saisie.\n" +
                    this.m_CallerMsg);
                }


                m_xmin += Math.Sign(m_b[1]) * m_Param_Recherche_Interval;
                if (double.IsNaN(m_a[0])== true ) throw new COMETH.SimulationException("Une erreur de convergence est levée !");



                m_a[0] = m_xmin;
                m_a[1] = aFunctionToSolve.Function_To_Solve(m_a[0]);

            }

            //algorithm
            m_b.CopyTo(m_c, 0);


            m_xm = 0.5 * (m_b[0] - m_a[0]);
            while (m_N < m_Nmax)
            {


                // When b and c lie on the same side of the root, c takes a's point and both step
                // memories reset to the width b − a; on the first pass c equals b, so this branch
                // runs.
                if (Math.Sign(m_b[1]) == Math.Sign(m_c[1]))
                {
                    //m_c=m_a
                    m_a.CopyTo(m_c, 0);
                    m_e = m_b[0] - m_a[0];
                    m_d = m_e;
                }



                // The swap keeps b as the point with the smaller |f|; afterwards a and c both hold
                // the former b.
                if (Math.Abs(m_c[1]) < Math.Abs(m_b[1]))
                {
                    //a=b and b=c and c=a
                    m_b.CopyTo(m_a, 0);
                    m_c.CopyTo(m_b, 0);
                    m_a.CopyTo(m_c, 0);
                }
                tmpUpper = eps * Math.Abs(m_b[0]) + 0.5 * m_Tol;
                m_xm = 0.5 * (m_c[0] - m_b[0]);


                // The loop stops once the half-width from b to c is within eps·|b| + Tol/2, or
                // once |f(b)| is below Tol.
                if (Math.Abs(m_xm) <= tmpUpper || Math.Abs(m_b[1]) < m_Tol)
                {
                    break;
                }

                double p = 0;
                double q = 0;
                double r = 0;
                double s = 0;

                if (Math.Abs(m_e) >= m_Tol && Math.Abs(m_a[1]) > Math.Abs(m_b[1]))
                {

                    r = m_b[1] / m_a[1];


                    // With only two distinct points (a equal to c), a secant step is built;
                    // otherwise the step comes from inverse quadratic interpolation through a, b
                    // and c.
                    if (m_a[0] == m_c[0])
                    {
                        p = 2.0 * m_xm * r;
                        q = 1.0 - r;
                    }
                    else
                    {
                        q = m_a[1] / m_c[1];
                        s = m_b[1] / m_c[1];
                        p = r * (2.0 * m_xm * q * (q - s) - (m_b[0] - m_a[0]) * (s - 1.0));
                        q = (q - 1.0) * (s - 1.0) * (r - 1.0);
                    }

                    if (p > 0.0)
                    {
                        q = -q;

                    }

                    p = Math.Abs(p);
                    double tmp1 = 3.0 * m_xm * q - Math.Abs(m_Tol * q);
                    double tmp2 = Math.Abs(m_e * q);

                    // The step p/q is kept when it stays inside the bracket and is under half of
                    // m_e; otherwise the bisection step m_xm is taken.
                    if (2.0 * p < Math.Min(tmp1, tmp2))
                    {
                        m_e = m_d;
                        m_d = p / q;
                    }
                    else
                    {
                        m_d = m_xm;
                        m_e = m_d;
                    }
                }
                else
                {
                    m_d = m_xm;
                    m_e = m_d;
                }

                m_b.CopyTo(m_a, 0);

                // A step no larger than Tol is replaced by tmpUpper toward c, so b always moves by
                // at least that much.
                if (Math.Abs(m_d) > m_Tol)
                {
                    m_b[0] += m_d;
                }
                else
                {
                    m_b[0] += Math.Sign(m_xm) * tmpUpper;
                }
                m_b[1] = aFunctionToSolve.Function_To_Solve(m_b[0]);

                m_N++;
            }

            double TrueError = 0.0;
            // The final test uses Tol rather than the loop's tmpUpper. When it holds, the last
            // flag tells whether all Nmax iterations ran; otherwise the failure result built with
            // false is returned.
            if (Math.Abs(m_xm) <= m_Tol || Math.Abs(m_b[1]) < m_Tol)
            {
                return new COMETH_SolutionSolveur(m_b[0], TrueError, m_Precision, m_N, 0, m_N == m_Nmax);
            }
            else
            {
                return new COMETH_SolutionSolveur(false);
            }
        }
    }
}
