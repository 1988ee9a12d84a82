/*
 * Presents a direct cooling distribution as a cooling generator, so the distribution can sit where
 * the engine expects a generator. The supply temperature, auxiliary, reject, nominal power and
 * load rate properties read from and write to the wrapped distribution, with no state of their
 * own. The function is always reported as cooling. `Source_Amont` and `Q_Cef_Fr` are the only
 * members that keep their own value. Every other member, including `Run_Fr`, throws
 * `NotImplementedException`, so callers may use only the forwarded properties and those two.
 */
#region

using System;
using RT2012.Extensions;
using COMETH.Data.Entree;

#endregion

namespace COMETH.Moteur.Gen
{
    /// <summary>
    /// Represente la zone de l'interaction ambiance/generateur thermodynamique/bouclage gnr
    /// </summary>
    internal class COMETH_Interaction_Source_Amont :  IMoteur_Generateur_Thermodynamique, IMoteur_Service_Refroidissement
    {
        #region CLASS VARIABLE DECLARATIONS

        /// <summary>
        /// Target of every forwarding property. The constructor does not check it for null, so a
        /// null argument only fails on the first property access, with a `NullReferenceException`.
        /// </summary>
        private IMoteur_Distribution_Rafraichissement_Direct _dist_raf_direct;


		#endregion

		#region CONSTRUCTORS

        internal COMETH_Interaction_Source_Amont(IMoteur_Distribution_Rafraichissement_Direct dist_raf_direct)
		{
            _dist_raf_direct = dist_raf_direct;
            // Starts as an empty consumption record. No method of this class fills it.
            Q_Cef_Fr = new RT_Consommations_Energies();
		}

        #endregion



        public IMoteur_Source_Amont Source_Amont{ get; set; }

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
        /// Maps to the distribution's `Pmax`. This class's own `Pmax` getter throws instead.
        /// </summary>
        public double Pn_Gen_Fr
        {
            get { return _dist_raf_direct.Pmax; }
            set { _dist_raf_direct.Pmax = value; }
        }

        public double Taux_Charge
        {
            get { return _dist_raf_direct.Taux_Charge; }
            set { _dist_raf_direct.Taux_Charge = value; }
        }

        /// <summary>
        /// Constant. It does not depend on the wrapped distribution.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Refroidissement; }
        }

        #region NOT IMPLEMENTED

        public NORBEMEX_Data_Generateur Data { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }


        public double Theta_amb { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }


		public RT_Types_Energies Id_En_Gen { get { throw new NotImplementedException();} }

		public double Qrest { get { throw new NotImplementedException(); } }

		public double Phi_vc { get { throw new NotImplementedException(); } }

		public double Qprelec { get { throw new NotImplementedException(); } }

		public double Waux_Pro { get { throw new NotImplementedException(); } }


		public double Pmax { get { throw new NotImplementedException(); } }

		public double Q_cons { get { throw new NotImplementedException(); } }

		public double Q_fou { get { throw new NotImplementedException(); } }


        public int Id_Refroidi { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }


        public RT_Consommations_Energies Q_Cef_Fr { get; set; }

        /// <summary>
        /// Throws on any call, so this adapter cannot be run as a generator.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            throw new NotImplementedException();
        }

        #endregion
    }
}
