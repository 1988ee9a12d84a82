using System;
using System.Collections.Generic;

namespace RE2020.Math_GARTARA
{
    /// <summary>
    /// Cette classe va memoriser le dernier point à convergence de la methode du Nmelder mead
    /// ainsi que la valeur de la fonction à ce point..
    /// puis elle repère si le résultat stagne pendant un certain nombre d'ité
    /// si la stagation à lieue Alors  la classe relance l'optimisation avec des nouveaux vertex 
    /// NPTs+1
    /// </summary>
    internal class StalledThenRelaunch: IDisposable
    {
        /// <summary>
        /// A sliding window of at most 100 recent tolerances, oldest first.
        /// </summary>
        List<double> Tolerances;
        double mAverage;
        double mEcartType;
        public StalledThenRelaunch()
        {
            Tolerances = new List<double>(0);

        }

        public bool IsStalled(double aRTol)
        {
            double Terme0 = 0;
            mEcartType = 0;
            if (Tolerances.Count < 100)
            {
               Tolerances.Add(aRTol);
               // The average divides by 100 even while fewer than 100 values are stored. It equals
               // the true mean only once the window is full.
               mAverage = mAverage + aRTol / 100;
            }
            else
            {
               Terme0 = Tolerances[0];
                Tolerances.RemoveAt(0);
                Tolerances.Add(aRTol);
                // Once the window is full, replacing the oldest value shifts the mean by (new -
                // old)/100.
                mAverage = mAverage + (aRTol - Terme0) / 100;
                mEcartType = 0;
            }
            
            for (int i = 0; i < Tolerances.Count; i++)
            {
                mEcartType+= Math.Pow( Tolerances[i]- mAverage,2);
            }
            // A stall is reported when the summed squared deviation drops below 0.001.
            if (Tolerances.Count >= 100 && mEcartType < 0.001) return true;
            return false;
        }



        public void Dispose()
        {
            Tolerances.Clear();
            Tolerances = null;
        }

        /// <summary>
        /// Relance le NelderMead avec des valeurs initiales aléatoires
        /// </summary>
        internal void Relaunch(Nelder_Mead aNelderMead)
        {
               
            Tolerances.Clear();
            mEcartType = 0;
            mAverage = 0;
            Random rnd = new Random(DateTime.Now.Second);
            double ecart = 0;
            for (int j = 0; j < aNelderMead.NDim; j++)
            {
                for (int i = 0; i < aNelderMead.NPts; i++)
                {
                    // rnd.Next(-200, 200)/2000 lies in [-0.1, 0.0995], so each coordinate moves by
                    // at most about 10 %.
                    ecart = (double)rnd.Next(-200, 200) / 2000;
                    aNelderMead.Vertices[i][j] *= (1d + ecart);
                }

            }
            //on refait donc un double initialisation
            for (int i = 0; i < aNelderMead.NPts; i++)
            {
                // The function values are recomputed so that FVertices matches the perturbed
                // vertices before Minimize restarts.
                aNelderMead.FVertices[i] = aNelderMead.mFunctionToMinimize.Evaluate(aNelderMead.Vertices[i]);
            }
            aNelderMead.Minimize();
        }
    }
}
