/*
 * Wraps an existing reversible thermodynamic generator and exposes it through the heating and
 * cooling service interfaces. The constructor passes the wrapped generator's data and output
 * object to the base with position and connection id 0, then keeps a reference to that generator.
 * Every overridden property and both Run methods read from or call into the wrapped generator or
 * its heating and cooling mono-post generators, so apart from Rat_Pngen_gr the values seen here
 * come from the wrapped object.
 */
namespace RE2020.Core.Engine
{
    #region Références aux espaces de noms

    using System.Xml.Serialization;

    #endregion

    internal class COMETH_Generateur_Sur_Boucle_Eau : COMETH_Generateur_Thermodynamique_Reversible, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement
    {
        #region Attributs privés

        /// <summary>
        /// The wrapped generator that every forwarded property and Run call reaches; set once in
        /// the constructor.
        /// </summary>
        private COMETH_Generateur_Thermodynamique_Reversible m_generateur_boucle_eau;

        private double m_Rat_Pngen_gr;
        #endregion
        
        #region Constructeur

        public COMETH_Generateur_Sur_Boucle_Eau(COMETH_Generateur_Thermodynamique_Reversible aGenerateur) 
            : base((COMETH_Data_Generateur_Thermodynamique_Reversible)aGenerateur.Data, aGenerateur.m_Data_Sortie_Generateur,0,0)
        {
            m_generateur_boucle_eau = aGenerateur;
            // Points Data at the same object the wrapped generator uses, so settings read through
            // this wrapper match those of the wrapped generator.
            Data = aGenerateur.Data;
        }

        #endregion

        #region Booléens publics

        #endregion

        #region Accesseurs publics

        public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Chauffage
        {
            get
            {
                return m_generateur_boucle_eau.Generateur_Thermo_Chauffage;
            }
        }

        public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Refroidissement
        {
            get
            {
                return m_generateur_boucle_eau.Generateur_Thermo_Refroidissement;
            }
        }

        public override int IdGroupe
        {
            get
            {
                return m_generateur_boucle_eau.IdGroupe;
            }
        }

        public double Pn_Gen_Ch
        {
            get
            {
                // Needs the wrapped generator's heating mono-post generator to implement
                // IMoteur_Service_Chauffage; otherwise the as cast gives null and the property
                // access throws NullReferenceException.
                return (Generateur_Thermo_Chauffage as IMoteur_Service_Chauffage).Pn_Gen_Ch;
            }
        }

        public double Pn_Gen_Fr
        {
            get
            {
                // Same rule as Pn_Gen_Ch, but the cooling mono-post generator must implement
                // IMoteur_Service_Refroidissement.
                return (Generateur_Thermo_Refroidissement as IMoteur_Service_Refroidissement).Pn_Gen_Fr;
            }
        }

        public RT_Consommations_Energies Q_Cef_Ch
        {
            get
            {
                return (Generateur_Thermo_Chauffage as IMoteur_Service_Chauffage).Q_Cef_Ch;
            }
        }

        public RT_Consommations_Energies Q_Cef_Fr
        {
            get
            {
                return (Generateur_Thermo_Refroidissement as IMoteur_Service_Refroidissement).Q_Cef_Fr;
            }
        }

        public override double Phi_Rejet
        {
            get
            {
                return m_generateur_boucle_eau.Phi_Rejet;
            }
        }

        public override double Qrest
        {
            get
            {
                return m_generateur_boucle_eau.Qrest;
            }
        }

        /// <summary>
        /// The only value this wrapper holds itself; it is stored as given and not passed to the
        /// wrapped generator.
        /// </summary>
        public double Rat_Pngen_gr
        {
            get
            {
                return m_Rat_Pngen_gr;
            }
            set
            {
                m_Rat_Pngen_gr = value;
            }
        }

        public override double Taux_Charge
        {
            get
            {
                return m_generateur_boucle_eau.Taux_Charge;
            }
        }

        public override double Qprelec
        {
            get
            {
                return m_generateur_boucle_eau.Qprelec;
            }
        }

        public override double Phi_vc
        {
            get
            {
                return m_generateur_boucle_eau.Phi_vc;
            }
        }
        #endregion

        #region Méthodes publiques

        /// <summary>
        /// Calls Run_Ch on the wrapped reversible generator itself, whereas Pn_Gen_Ch and Q_Cef_Ch
        /// read its heating mono-post generator; the result is whatever the wrapped Run_Ch returns.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            return (m_generateur_boucle_eau as IMoteur_Service_Chauffage).Run_Ch(aQreq,aTheta_aval,aRat_puiDispo);
        }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            return (m_generateur_boucle_eau as IMoteur_Service_Refroidissement).Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);
        }
        #endregion
    }
}
