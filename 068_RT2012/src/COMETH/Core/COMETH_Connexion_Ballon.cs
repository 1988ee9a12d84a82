// Brought from 046_RE2020 (Core/COMETH_Connexion_Ballon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH {
    /// <summary>
    /// The downstream temperature passes through unchanged. m_Q_req and aPmax_Rdim are ignored.
    /// </summary>
    public class COMETH_Connexion_Hydraulique_Directe : COMETH_Echangeur_Ballon {
        #region Methods (1) 

        // Public Methods (1) 

        public override double CalculThetaAval(double m_Q_req, double m_Theta_aval,
            double aPmax_Rdim) {
            return m_Theta_aval;
        }
        #endregion Methods 
    }

    /// <summary>
    /// Returns m_Theta_aval as given, leaving the other arguments unused, the same as the direct
    /// connection.
    /// </summary>
    public class COMETH_Connexion_Injection : COMETH_Echangeur_Ballon {
        #region Methods (1) 

        // Public Methods (1) 

        public override double CalculThetaAval(double m_Q_req, double m_Theta_aval,
            double aPmax_Rdim) {
            return m_Theta_aval;
        }
        #endregion Methods 
    }
}
