using System;
using System.Collections.Generic;

namespace RE2020.Math_GARTARA
{
    /// <summary>
    /// Base for the minimizers. A derived class fills mMinimumPoint, mMinimumValue and
    /// mMinimumTolerance when Minimize reports convergence, and callers read them through the
    /// properties below.
    /// </summary>
    public abstract class IMinimizer 
    {
        internal ITolerance mTolerance;
        static int mCompteur;

        #region définition des attributs

        internal IMinizable mFunctionToMinimize;
        /// <summary>
        /// Point ou est trouvé le minimum
        /// </summary>
        protected double[] mMinimumPoint;
        /// <summary>
        /// Valeur du minimum atteind
        /// </summary>
        protected double mMinimumValue;
        /// <summary>
        /// Ecart entre deux valeurs successives qui rend compte de la qualité du minimum trouvé
        /// </summary>
        protected double mMinimumTolerance;
        /// <summary>
        /// Nombre de dimensions
        /// </summary>
        protected int mNDim;
        /// <summary>
        /// Nombre d'évaluation de la fonction
        /// </summary>
        protected int mNEvalFunc;
        /// <summary>
        /// Set by StopCalculation. Derived loops test it only at the top of each iteration, so a
        /// stop request takes effect after the current step finishes.
        /// </summary>
        protected bool mIsStoppedOnUserRequest;
        #endregion 

        #region Méthodes abstraites
        public abstract bool Minimize();
        public abstract void InitStartingPoints(List<double[]> aPoints);
        internal abstract void StopCalculation();

        #endregion

        #region Propriétés
        public int NDim
        {
            get { return mNDim; }
        }

        #endregion 

        #region constructeurs
        /// <summary>
        /// Ce constructeur peut etre utilisé par des minimiseurs qui n'ont pas besoin d'autant de points
        /// qu'il y a de dimensions à minimiser.
        /// </summary>
        internal IMinimizer(IMinizable aFunctionToMinimze,  int aNDim , E_TypeDeTolerance aTypeDeTol)
        {
            // mMinimumPoint is sized from aNDim once, here. Derived classes copy into it rather
            // than replace it, so MinimumPoint always has NDim entries.
            mCompteur++;
            mFunctionToMinimize = aFunctionToMinimze;
            mNDim = aNDim;
            mMinimumPoint = new double[mNDim];

            // Only these three tolerance kinds are accepted. Any other enum value throws before
            // the minimizer is usable.
            if (aTypeDeTol == E_TypeDeTolerance.DifferenceRelative)
            {
                mTolerance = new DifferenceRelative();
            }
            else if (aTypeDeTol == E_TypeDeTolerance.NormeUn)
            {
                mTolerance = new NormeUn();
            }
            else if (aTypeDeTol == E_TypeDeTolerance.MinNormeUnDiffRel)
            {
                mTolerance = new MinNormeUnDiffRel();
            }
            else
            {
                throw new NotSupportedException("Cette valeur de l'enum n'est pas supportée");
            }
            mIsStoppedOnUserRequest = false;
        }

        /// <summary>
        /// Efface toutes les données du projet
        /// </summary>
        public virtual void Clean()
        {
            // Only the evaluation count is reset. The last minimum point, value and tolerance stay
            // readable.
            mNEvalFunc = 0;
        }

        ~IMinimizer()
        {
            mMinimumPoint = null;
        }

        #endregion 
        #region Propriétés
        
        public double[] MinimumPoint
        {
            get {return mMinimumPoint; }
           
        }
        public double MinimumValue
        {
            get { return mMinimumValue; }
            
        }
        public double MinimumTolerance
        {
            get { return mMinimumTolerance; }
            
        }
        #endregion
        #region Controle de calcule
        public delegate void D_Step(object sender);
        public event D_Step OnNewStep;

        /// <summary>
        /// Derived classes call this once per iteration. Handlers run synchronously inside the
        /// minimization loop, and with no subscriber nothing happens.
        /// </summary>
        internal void NewStep(object sender)
        {
            if (OnNewStep != null)
            {
                OnNewStep(sender);
            }
        }
        #endregion
    }
}
