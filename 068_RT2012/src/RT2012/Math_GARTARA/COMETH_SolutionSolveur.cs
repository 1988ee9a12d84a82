// Brought from 046_RE2020 (Math_GARTARA/COMETH_SolutionSolveur.cs): the simulator class 068 calls stands only there; namespace RE2020.Math_GARTARA -> RT2012.Math_GARTARA, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012.Math_GARTARA
{
    /// <summary>
    /// Holds one solver outcome: solution, error, last-step precision, iteration count, convergence
    /// time, and the convergence and call-limit flags. It can be filled from raw values, from
    /// another NORBEMEX_SolutionSolveur, or from a convergence flag alone.
    /// </summary>
    public class COMETH_SolutionSolveur : NORBEMEX_SolutionSolveur
    {
        #region Membres

        private double m_Solution;      /*!< solution */
        private double m_Erreur;		/*!< erreur */
        /// <summary>
        /// Starts false and stays false unless a constructor or the setter changes it.
        /// </summary>
        private bool m_HasConverged;            /*!< convergence */
        /// <summary>
        /// Records separately whether the iteration limit was hit, independently of HasConverged.
        /// </summary>
        private bool m_HasReachedCallLimit; /*!< limite du nb d'itérations atteinte */
        private double m_Precision;     /*!< précision de l'avatr-dernier pas */
        private uint m_NIterations;     /*!< le nombre d'itérations */
        private double m_Convergence_Time; /*!< Le temps de convergence */
        #endregion

        #region Constructeur-Destructeur
        //----------------------------------------------------------------------------
        //----------------------------------------------------------------------------
        public COMETH_SolutionSolveur()
        {

        }

        //----------------------------------------------------------------------------
        //
        public COMETH_SolutionSolveur(double aSolution, double aErreur,
                                      double aPrecision, uint aNIterations,
                                      double aConvergence_Time,
                                      bool aHasReachedCallLimit)
        {
            m_Solution = aSolution;
            m_Erreur = aErreur;
            m_Precision = aPrecision;
            m_NIterations = aNIterations;
            m_Convergence_Time = aConvergence_Time;
            m_HasReachedCallLimit = aHasReachedCallLimit;
            // Marks convergence true whatever the call-limit flag says, so a result built here
            // with aHasReachedCallLimit true still reports HasConverged.
            m_HasConverged = true;
        }

        //----------------------------------------------------------------------------
        //
        

        public COMETH_SolutionSolveur(NORBEMEX_SolutionSolveur a_lhs)
        {
            // Copies all seven values from any NORBEMEX_SolutionSolveur, including the convergence
            // flag, so the copy keeps the source's outcome.
            m_Solution = a_lhs.Solution;
            m_Erreur = a_lhs.Erreur;
            m_Precision = a_lhs.Precision;
            m_NIterations = a_lhs.NIterations;
            m_Convergence_Time = a_lhs.Convergence_Time;
            m_HasReachedCallLimit = a_lhs.HasReachedCallLimit;
            m_HasConverged = a_lhs.HasConverged;
        }

        //----------------------------------------------------------------------------
        //
        public COMETH_SolutionSolveur(bool a_HasConverged)
        {
            // Only the flag is set. Solution, error, precision, iteration count and time stay 0,
            // and the call-limit flag stays false.
            m_HasConverged = a_HasConverged;
        }


        public double Solution
        {
            get { return m_Solution; }
            set { m_Solution = value; }
        }

        public double Erreur
        {
            get { return m_Erreur; }
            set { m_Erreur = value; }
        }

        /// <summary>
        /// Can be set after construction, so a caller can change what the constructor decided.
        /// </summary>
        public bool HasConverged
        {
            get { return m_HasConverged; }
            set { m_HasConverged = value; }
        }

        public bool HasReachedCallLimit
        {
            get { return m_HasReachedCallLimit; }
            set { m_HasReachedCallLimit = value; }
        }

        public double Precision
        {
            get { return m_Precision; }
            set { m_Precision = value; }
        }

        /// <summary>
        /// The count is unsigned, so it can never be negative.
        /// </summary>
        public uint NIterations
        {
            get { return m_NIterations; }
            set { m_NIterations = value; }
        }

        /// <summary>
        /// Stored exactly as passed in, with no conversion made here.
        /// </summary>
        public double Convergence_Time
        {
            get { return m_Convergence_Time; }
            set { m_Convergence_Time = value; }
        }

        #endregion Constructeur
    }
}
