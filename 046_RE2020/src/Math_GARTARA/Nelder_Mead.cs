/*
 * Minimizes a function of NDim variables with the downhill simplex method. The simplex holds
 * NDim+1 vertices with their function values in a parallel array, and PSum keeps the
 * per-coordinate sum of all vertices so that trial points are built without averaging again.
 * Minimize ranks the vertices on each pass and checks the spread between the best and worst value
 * against FTol through the tolerance object chosen in the base constructor. It then replaces the
 * worst vertex by reflection, expansion or contraction, or shrinks the whole simplex toward the
 * best vertex. The budget counts function evaluations, not passes.
 */
using System;
using System.Collections.Generic;


namespace RE2020.Math_GARTARA
{
    internal class Nelder_Mead:  IMinimizer
    {
        StalledThenRelaunch mStalledAndRelaunch;

        /// <summary>
        /// Première dimension : le nombre de points = Ndim+1
        /// Deuxième dimension : le nombre de dimensions =NDim
        /// </summary>
        double[][] mVertices;
        int mNPts;
        double mFTol;
        int mNMaxIter ;
        /// <summary>
        /// Ratio of the first measured spread to FTol, recorded on the first pass of Minimize and
        /// used as the scale of GetEtatAvancement.
        /// </summary>
        double mRatioInit;
        double[] mFVertices;
        double mRTol;

        #region accesseurs
        public double[][] Vertices
        {
           get { return mVertices;}
           
        }
        public int NPts
        {
            get { return mNPts; }
        }
        public double[] FVertices
        {
           get { return mFVertices;}
           
        }
        /// <summary>
        /// Donne l'etat d'avancement de la convergence
        /// </summary>
        /// <returns></returns>
        public double GetEtatAvancement()
        {
            // Progress is measured on a log scale: with FTol = 1e-6 and a first spread of 1e-2 the
            // ratio is 1e4, and a current spread of 1e-4 gives 1 - log(100)/log(1e4) = 0.5; the
            // result is clamped to [0, 1].
            if (mRTol > 0)
            {
                return Math.Max(0, Math.Min(1, 1 - (Math.Log(mRTol / mFTol)) / Math.Log(mRatioInit)));
            }
            else
            {
                return 1;
            }
        }
        #endregion

        public sealed override bool Minimize()
        {
            int highest;
            int lowest;
            int nhighest;
            double[] PSum = new double[mNDim];
            // PSum must match mVertices at every step: AMoTry patches it in place when it replaces
            // a vertex, and it is rebuilt after each contraction.
            PSum = this.ComputePSum();
            // The counter restarts on every call, so mNMaxIter caps evaluations per call,
            // including those made by AMoTry and by the shrink step.
            mNEvalFunc = 0;
            
            // A stop request is checked only here, so it takes effect at the start of the next
            // pass.
            while (mNEvalFunc < mNMaxIter && ! mIsStoppedOnUserRequest)
            {
                highest = 0;
                nhighest = 1;
                lowest = 0;
                // Ranks the first two vertices so the scan below starts with distinct highest and
                // second-highest indices; this needs at least two vertices, that is NDim of at
                // least 1.
                if (mFVertices[0] > mFVertices[1])
                {
                    highest = 0; nhighest = 1;
                }
                else
                {
                    highest = 1; nhighest = 0;
                }
                double ytry;
                for (int j = 0; j < mNPts; j++)
                {

                    // The <= sends ties for the lowest value to the later index.
                    if (mFVertices[j] <= mFVertices[lowest])
                    {
                        lowest = j;
                    }

                    if (mFVertices[j] > mFVertices[highest])
                    {
                        nhighest = highest;
                        highest = j;
                    }
                    else if (mFVertices[j] > mFVertices[nhighest] && j != highest)
                    {
                        nhighest = j;
                    }
                }

                mRTol = mTolerance.GetTolerance(mFVertices[lowest], mFVertices[highest]);

                if (mNEvalFunc == 0) mRatioInit = mRTol / mFTol;

                // Subscribers to OnNewStep are called once per pass, before the convergence test,
                // and can read Vertices, FVertices or GetEtatAvancement.
                NewStep(this);
                

                // On convergence the best vertex is copied into MinimumPoint and swapped into slot
                // 0 along with its value, so Vertices[0] and FVertices[0] hold the minimum
                // afterward.
                if (mRTol < mFTol)
                {
                    mVertices[lowest].CopyTo(mMinimumPoint, 0) ;
                    mMinimumValue = mFVertices[lowest];
                    mMinimumTolerance = mRTol;
                    Swap(ref mFVertices[0], ref mFVertices[lowest]);
                    for (int i = 0; i < mNDim; i++)
                    {
                        Swap(ref mVertices[0][i], ref mVertices[lowest][i]);
                    }
                    /// Aucun memoire à liberer
                    return true;
                }
                // A factor of -1 reflects the worst vertex through the centroid of the others; a
                // reflection better than the best vertex is then pushed twice as far, and one
                // worse than the second-highest leads to a contraction.
                ytry = AMoTry(highest, PSum, -1.0);
                if (ytry <= mFVertices[lowest]) 
                {
                    #region Expansion
                    ytry = AMoTry(highest, PSum, 2.0);
                    #endregion

                }
                else if (ytry >= mFVertices[nhighest])
                {
                    #region Contraction
                    // If the halfway point is still no better than the saved worst value, every
                    // vertex except the best moves halfway toward it and is re-evaluated, costing
                    // NDim evaluations.
                    double ysave = mFVertices[highest];
                    ytry = AMoTry(highest, PSum, 0.5);
                    if (ytry >= ysave)
                    {
                        for (int j = 0; j < mNPts; j++)
                        {
                            if (j != lowest)
                            {
                                for (int i = 0; i < mNDim; i++)
                                {
                                    mVertices[j][i] = 0.5 * (mVertices[j][i] + mVertices[lowest][i]);
                                }
                                mFVertices[j] = mFunctionToMinimize.Evaluate(mVertices[j]);
                                mNEvalFunc++;
                            }

                        }
                    }
                    PSum = this.ComputePSum();
                    #endregion
                }
            } // fin de boucle sur le nombre d'iteration MaxIter
            // A stop request and convergence both return true; false means the evaluation budget
            // ran out first.
            if (mIsStoppedOnUserRequest)  return (true);
            return (false); // On n'a pas atteind la convergence
        }

        /// <summary>
        /// Values are copied into the existing vertex rows, so aPoints must not have more entries
        /// than NPts and rows it leaves out keep their coordinates; all vertices are then
        /// re-evaluated.
        /// </summary>
        public sealed override void InitStartingPoints(List<double[]> aPoints)
        {
            for (int i = 0; i < aPoints.Count; i++)
            {
                aPoints[i].CopyTo(mVertices[i], 0);
            }
            for (int j = 0; j < mNPts; j++)
            {
                mFVertices[j] = mFunctionToMinimize.Evaluate(mVertices[j]);
            }

        }
        #region Méthodes internes
        /// <summary>
        /// Relance le NelderMead avec des valeurs légerement differentes des valeurs :
        /// Asst de la variable npts, +1
        /// </summary>
        private  void ReStartWithNewinitVertices()
        {
            Random rnd = new Random(DateTime.Now.Second);
            double ecart = 0;
            for (int j = 0; j < mNDim; j++)
            {
                for (int i = 0; i < mNPts; i++)
                {
                    // rnd.Next(-100, 100) yields -100 to 99, so each coordinate is scaled by a
                    // factor from 0.5 to 1.495 and a zero coordinate stays zero; two calls in the
                    // same second draw the same factors.
                    ecart = (double)rnd.Next(-100, 100)/200;
                    mVertices[i][j] *= (1d + ecart);
                }

            }
            //on refait donc un double initialisation
            mFVertices = new double[mNPts];
            for (int i = 0; i < mNPts; i++)
            {
                mFVertices[i] = mFunctionToMinimize.Evaluate(mVertices[i]);
            }
            Minimize();
        }
        
        /// <summary>
        /// Builds centroid*(1 - afac) + worst*afac, with the centroid taken over the other NDim
        /// vertices: for NDim = 2 and afac = -1, fac1 = 1 and fac2 = 2 give PSum - 2*worst, twice
        /// the centroid minus the worst; afac = 0.5 gives fac1 = 0.25 and fac2 = -0.25, the
        /// midpoint of worst and centroid.
        /// </summary>
        double AMoTry(int highest, double[] aPSum, double afac)
        {
            double[] ptry = new double[mNDim];
            double fac1 = (1-afac)/mNDim;
            double fac2 = fac1-afac;
            for (int j = 0; j < mNDim; j++)
            {
                ptry[j] = aPSum[j] * fac1 - mVertices[highest][j] * fac2;
            }
            double ytry = mFunctionToMinimize.Evaluate(ptry);
            mNEvalFunc++;
            // Only an improvement replaces the worst vertex, and aPSum is patched in place with
            // the coordinate change so the caller's sum stays current.
            if (ytry < mFVertices[highest])
            {
                mFVertices[highest] = ytry;
                for (int j = 0; j < mNDim; j++)
                {
                    aPSum[j] += ptry[j] - mVertices[highest][j];
                    mVertices[highest][j] = ptry[j];
                }
            }
           
            return ytry;
           
        }
        #endregion 
        
        public Nelder_Mead(IMinizable aFunctionToMinimize,  int aNDim, double[][] aInitVertices, int aNMaxIter, double aFtol)
            : base(aFunctionToMinimize, aNDim, E_TypeDeTolerance.DifferenceRelative)
        {
            SetUp(aFunctionToMinimize, aNDim, aInitVertices, aNMaxIter, aFtol);
        }
        void SetUp(IMinizable aFunctionToMinimize, int aNDim, double[][] aInitVertices, int aNMaxIter, double aFtol)
        {
            // MinimumTolerance starts at 1 until a converged run overwrites it.
            mMinimumTolerance = 1d;
            mStalledAndRelaunch = new StalledThenRelaunch();
            mNPts = mNDim + 1;
            mNMaxIter = aNMaxIter;
            mFTol = aFtol;
            // The simplex needs exactly NDim+1 starting vertices.
            if (aInitVertices.GetLength(0) != mNPts) { throw new Core.Exceptions.SimulationException("La taille de l'array est incorrecte"); }
            mVertices = new double[mNPts][];
            // Array.CopyTo copies the row references, so the simplex rows are the caller's own
            // arrays and the search changes them in place.
            aInitVertices.CopyTo(mVertices, 0);
            mFVertices = new double[mNPts];
            for (int i = 0; i < mNPts; i++)
            {
                mFVertices[i] = mFunctionToMinimize.Evaluate(mVertices[i]);
            }
        }
        public Nelder_Mead(IMinizable aFunctionToMinimize, int aNDim, double[][] aInitVertices, int aNMaxIter, double aFtol, E_TypeDeTolerance aTypeDeTol)
            : base(aFunctionToMinimize, aNDim, aTypeDeTol)
        {
            SetUp(aFunctionToMinimize, aNDim, aInitVertices, aNMaxIter,aFtol);
 
        }

      

        private double[] ComputePSum()
        {
            double[] PSum= new double[mNDim];
            double somme;
            for (int j = 0; j < mNDim; j++)
            {
                somme = 0;
                for (int i = 0; i < mNPts; i++)
                {
                    somme += mVertices[i][j];
                }
                PSum[j] = somme;
            }
            return PSum;
        }

        private void Swap(ref double aA,ref double aB)
        {
            double inter = aA;
            aA = aB;
            aB = inter;
        }

        #region STOP

        /// <summary>
        /// Only raises the flag; Minimize sees it on its next pass and returns true.
        /// </summary>
        internal override void StopCalculation()
        {
            mIsStoppedOnUserRequest = true;
        }
        #endregion
    }
}
