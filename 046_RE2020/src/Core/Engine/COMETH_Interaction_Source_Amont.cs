/*
 * Adapts a direct cooling distribution so it can stand where a cooling generator is expected. The
 * cooling-service properties read and write straight through to the wrapped distribution, so
 * setting them changes that object, and the generator kind is fixed to Refroidissement. Q_Cef_Fr
 * starts as an empty consumption set. The other generator members, Run_Fr included, throw
 * NotSupportedException, so callers can use only the pass-through properties, Q_Cef_Fr,
 * Id_Parent_Production_Stockage and Source_Amont.
 */
using System;
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    class COMETH_Interaction_Source_Amont : IMoteur_Generateur_Thermodynamique, IMoteur_Generateur, IMoteur_Service_Refroidissement
    {
        /// <summary>
        /// The distribution is stored without a null check; with null, every pass-through property
        /// would throw NullReferenceException.
        /// </summary>
        internal COMETH_Interaction_Source_Amont(IMoteur_Distribution_Rafraichissement_Direct dist_raf_direct)
        {
            _dist_raf_direct = dist_raf_direct;

            Q_Cef_Fr = new RT_Consommations_Energies();
        }

        public int Id_Parent_Production_Stockage { get; set; }

        public IMoteur_Source_Amont Source_Amont { get; set; }

        #region Implémentation IMoteur_Service_Refroidissement

        public double Theta_amont
        {
            get { return _dist_raf_direct.Theta_Amont; }
            set { _dist_raf_direct.Theta_Amont = value; }
        }

        public double Waux_Am
        {
            get { return _dist_raf_direct.Waux_Am; }
            set { _dist_raf_direct.Waux_Am = value; }
        }

        public double Phi_Rejet
        {
            get { return _dist_raf_direct.Phi_Rejet; }
            set { _dist_raf_direct.Phi_Rejet = value; }
        }

        /// <summary>
        /// Nominal cooling power is the distribution's Pmax, so setting it changes that Pmax.
        /// </summary>
        public double Pn_Gen_Fr
        {
            get { return _dist_raf_direct.Pmax; }
            set { _dist_raf_direct.Pmax = value; }
        }

        public double Taux_Charge
        {
            get { return _dist_raf_direct.Taux_Charge; }
            set {_dist_raf_direct.Taux_Charge = value; }
        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Always reports Refroidissement, whatever the wrapped distribution holds.
            get { return RT_Types_Fonctionnements_Generateur.Refroidissement; }
        }

        public RT_Consommations_Energies Q_Cef_Fr { get; set; }

        private IMoteur_Distribution_Rafraichissement_Direct _dist_raf_direct;

        //méthode non utilisée
        #region Membres non utilisés
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Every call throws, so supplied cooling cannot be obtained by running this object.
            throw new NotSupportedException();
        }

        /// <summary>
        /// Both accessors throw, as do all the members that follow, so reading Data, Theta_amb,
        /// Q_fou or parameters on this adapter fails.
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            get { throw new NotSupportedException();  }
            set { throw new NotSupportedException(); }
        }

        public double Theta_amb
        {
            get { throw new NotSupportedException(); }
            set { throw new NotSupportedException(); }
        }

        public E_Id_En_Gen Id_En_Gen
        {
            get { throw new NotSupportedException(); }
        }

        public double Qrest
        {
            get { throw new NotSupportedException(); }
        }

        public double Phi_vc
        {
            get { throw new NotSupportedException(); }
        }

        public double Qprelec
        {
            get { throw new NotSupportedException(); }
        }

        public double Waux_Pro
        {
            get { throw new NotSupportedException(); }
        }

        /// <summary>
        /// Throws, even though the distribution's Pmax can be read through Pn_Gen_Fr.
        /// </summary>
        public double Pmax
        {
            get { throw new NotSupportedException(); }
        }

        public double Q_cons
        {
            get { throw new NotSupportedException(); }
        }

        public double Q_fou
        {
            get { throw new NotSupportedException(); }
            set { throw new NotSupportedException(); }
        }

        public int Id_Refroidi
        {
            get {throw new NotSupportedException();}
            set { throw new NotSupportedException(); }
        }

        public System.Collections.Generic.List<double> parameters
        {
            get { throw new NotSupportedException(); }
            set { throw new NotSupportedException(); }
        }

        #endregion
        #endregion
    }
}
