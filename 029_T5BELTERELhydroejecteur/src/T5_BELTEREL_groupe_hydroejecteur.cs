/*
 * Holds the numeric parameters of one hydro-ejector group and derives a scaling factor from them.
 * Initialize combines t, pi and Psi into quadratic coefficients, and SolveQuadratic picks the
 * smallest positive root as nu. Run then multiplies two incoming flows by nu and keeps the larger
 * result in qeff. Initialize must run before Run; otherwise nu is still its default 0 and every
 * scaled flow comes out 0.
 */
using System;

namespace T5_BELTEREL_hydroejecteur
{
    class T5_BELTEREL_groupe_hydroejecteur
    {
        double _h;
        int _Index;
        double _H;
        double _Psi;
        double _t;
        double _pi;
        /// <summary>
        /// Written only by Initialize and read by Run as the multiplier for both flows.
        /// </summary>
        double _nu;
        double _qs;
        double _qeff;
        double _qresid_s;

        // Constructeur
        internal T5_BELTEREL_groupe_hydroejecteur()
        {

        }

        internal double h
        {
            get
            {
                return _h;
            }

            set
            {
                _h = value;
            }
        }

        internal int Index
        {
            get
            {
                return _Index;
            }

            set
            {
                _Index = value;
            }
        }

        internal double H
        {
            get
            {
                return _H;
            }

            set
            {
                _H = value;
            }
        }

        internal double Psi
        {
            get
            {
                return _Psi;
            }

            set
            {
                _Psi = value;
            }
        }

        internal double t
        {
            get
            {
                return _t;
            }

            set
            {
                _t = value;
            }
        }

        internal double pi
        {
            get
            {
                return _pi;
            }

            set
            {
                _pi = value;
            }
        }

        internal double nu
        {
            get
            {
                return _nu;
            }

            set
            {
                _nu = value;
            }
        }

        internal double qs
        {
            get
            {
                return _qs;
            }

            set
            {
                _qs = value;
            }
        }

        internal double qeff
        {
            get
            {
                return _qeff;
            }

            set
            {
                _qeff = value;
            }
        }

        internal double qresid_s
        {
            get
            {
                return _qresid_s;
            }

            set
            {
                _qresid_s = value;
            }
        }

        internal void Initialize()
        {
            // The first term divides by (1 - t) squared, so t must differ from 1. Example: t =
            // 0.5, pi = 0, Psi = 0 gives a = 0 - 0.25 = -0.25, b = -0.5 and c = 0.75, which solves
            // to nu = 1.
            double a = t * t*(1 - 2 * t + pi) / ((1 - t) * (1 - t));

            a -= t * t * (1 + Psi);
            double b = -2 * t * t * (1 + Psi);
            double c = -t * t * (1 + Psi) + 2 * t - pi;

            nu = SolveQuadratic(a, b, c);

        }

        internal void Run(double qresid, double q_eff)
        {
            // The parameter q_eff is distinct from the qeff property, which is overwritten below.
            qs = q_eff * nu;
            qresid_s = qresid * nu;
            if (q_eff == qresid)
            {
                qeff = qs;
            }

            else
            {
                // Takes the larger scaled flow. For example, nu = 0.5, qresid = 4 and q_eff = 2
                // give qs = 1, qresid_s = 2 and qeff = 2.
                qeff = Math.Max(qs, qresid_s);
            }
        }


        internal static double SolveQuadratic(double a, double b, double c)
        {
            double delta = b * b - 4 * a * c;
            // With two distinct roots, negative roots are clamped to 0 and the smallest positive
            // one is returned. Example: a = 1, b = -3, c = 2 gives roots 2 and 1, so the result is
            // 1. If both roots are non-positive, the result is 0.
            if (delta > 0)
            {
                double r1 = (-b + Math.Sqrt(delta)) / (2 * a);
                double r2 = (-b - Math.Sqrt(delta)) / (2 * a);
                double Min1 = Math.Max(0, r1);
                double Min2 = Math.Max(0, r2);

                // If r1 is zero or negative, the result is r2 clamped at 0; if only r2 is, r1.
                if (Min1 == 0) return Min2; 
                if (Min1 != 0 && Min2 == 0) return Min1;
                else
                return Math.Min(Min1,Min2);
            }
            else
            {
                if (delta < 0)
                    throw new Exception("Les données saisies pour l'hygro-éjecteur ne permettent pas de trouver une solution acceptable.");
                // Here delta is exactly 0, so this is the double root -b / (2a), returned without
                // clamping.
                double r = (-b + Math.Sqrt(delta)) / (2 * a);
                return r;
            }



        }


    }


}
