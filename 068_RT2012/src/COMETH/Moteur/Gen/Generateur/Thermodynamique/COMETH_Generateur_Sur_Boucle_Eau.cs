using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Extensions;

namespace COMETH.Moteur.Gen.Generateur.Thermodynamique
{
    // De part le  fonctionnement des générateurs sur boucle d'eau, on est obligé de redéfinir a peu près 
    // l'ensemble des paramètres pour le cas chaud et froid. Sinon on se trouve dans un cas où l'utilisateur n'a plus accès aux consommations. 
    // L'idée est de finaliser les calculs dans le Thermo de base et de faire passer toutes les valeurs via les attributs.
    // La spécificité des boucles d'eau est de devoir passer le taux de charge en valeur numérique pour le calcul du rendement PAC à la volée. 
    internal class COMETH_Generateur_Sur_Boucle_Eau : COMETH_Generateur_Thermodynamique_Reversible, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement
    {
        private COMETH_Generateur_Thermodynamique_Reversible m_generateur_boucle_eau;
        private double m_Rat_Pngen_gr;

        /// <summary>
        /// The base is built from the wrapped generator's data with positions 0 and 0. The real
        /// behaviour stays in the wrapped instance.
        /// </summary>
        public COMETH_Generateur_Sur_Boucle_Eau(COMETH_Generateur_Thermodynamique_Reversible aGenerateur) : base((COMETH_Data_Generateur_Thermodynamique_Reversible)aGenerateur.Data, aGenerateur.m_Data_Sortie_Generateur, 0, 0)
        {
            // Every overridden value and both Run methods read from this instance. That way the
            // consumptions computed by the wrapped generator remain visible through this object.
            m_generateur_boucle_eau = aGenerateur;

            // On remplace les données d'entrée par celle du générateur de base  
            this.Data = aGenerateur.Data;
        }

        public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Chauffage
        {
            get
            {
                return m_generateur_boucle_eau.Generateur_Thermo_Chauffage;
            }
        }

        public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Refroidissement
        {
            get { return m_generateur_boucle_eau.Generateur_Thermo_Refroidissement; }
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
                // The heating sub-generator is cast to the heating service. If it does not
                // implement that service, the cast yields null.
                return (Generateur_Thermo_Chauffage as IMoteur_Service_Chauffage).Pn_Gen_Ch;
            }
        }

        public double Pn_Gen_Fr
        {
            get
            {
                // Same for cooling: nominal power comes from the cooling sub-generator.
                return (Generateur_Thermo_Refroidissement as IMoteur_Service_Refroidissement).Pn_Gen_Fr;
            }
        }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ch
        {
            get
            {
                // Heating consumptions are read from the heating sub-generator, not from this
                // object's own base state.
                return (Generateur_Thermo_Chauffage as IMoteur_Service_Chauffage).Q_Cef_Ch;
            }
        }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Fr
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
        /// Numeric load ratio for the loop. It is only stored here; the shown Run methods do not
        /// pass it on.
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
                // The load rate is the wrapped generator's, updated by its last Run call.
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

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Runs the wrapped generator; this object's base state is not updated.
            return (m_generateur_boucle_eau as IMoteur_Service_Chauffage).Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
        }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Cooling works the same way: results are read back through the delegating properties.
            return (m_generateur_boucle_eau as IMoteur_Service_Refroidissement).Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);
        }
    }
}
