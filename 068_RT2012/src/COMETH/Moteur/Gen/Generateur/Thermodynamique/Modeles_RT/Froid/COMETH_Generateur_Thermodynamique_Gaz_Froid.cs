/*
 * Models a gas-fired thermodynamic generator for cooling, on the single-station gas base class.
 * Its temperature bounds are reversed from the heating variant: a maximum upstream and a minimum
 * downstream temperature, copied from the input data at construction. Run_Fr checks the upstream
 * link, resets and runs the base calculation chain for one step, and books gas and auxiliary
 * electricity consumption in the cooling outputs. It also adds the supplied cold to the current
 * simulation step. The overrides decide full-load output under the limit mode, compute rejected
 * heat as gas plus cold produced, and set a zero hot-water ratio.
 */
using System;
using COMETH.Moteur.Cadenceur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using RT2012.Extensions;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Froid
{
    internal class COMETH_Generateur_Thermodynamique_Gaz_Froid : COMETH_Generateur_Thermodynamique_Gaz_MonoPoste,
        IMoteur_Service_Refroidissement
    {
        /// <summary>
        /// Upper bound on the upstream temperature, the reverse of the heating variant; set only by
        /// Copy, while m_Theta_Min_Av is the lower bound on the downstream temperature.
        /// </summary>
        private double m_Theta_Max_Am;
        private double m_Theta_Min_Av;

        public double Theta_Max_Am
        {
            get { return m_Theta_Max_Am; }
        }

        public double Theta_Min_Av
        {
            get { return m_Theta_Min_Av; }
        }

        public double Pn_Gen_Fr
        {
            get { return m_Pn_Gen; }
        }

        #region implémentation de IMoteur_Service_Refroidissement

        /// <summary>
        /// Created once in the constructor and reused: Run_Fr clears and refills it for each step
        /// before passing it to the output totals.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }

        #endregion

        /// <summary>
        /// constructeur par défaut
        /// </summary>
        /// <param name="aGenerateur_Thermodynamique_Gaz_Froid">Objet modele générateur</param>
        /// <param name="aData_Sortie_Generateur">Criteres de sorties du générateur</param>
        /// <param name="aPos_Gen">position du générateur dans le fichier XML</param>
        /// <param name="aId_raccord_gnr">ID du raccordement amont (Poele collectif, Centrale ...)</param>
        public COMETH_Generateur_Thermodynamique_Gaz_Froid(COMETH_Data_Generateur_Thermodynamique_Gaz_Froid
                                                               aGenerateur_Thermodynamique_Gaz_Froid,
                                                           COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                           int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Thermodynamique_Gaz_Froid, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Gaz_Froid);
            Q_Cef_Fr = new RT_Consommations_Energies();
        }

        ~COMETH_Generateur_Thermodynamique_Gaz_Froid()
        {
        }

        private void Copy(
            COMETH_Data_Generateur_Thermodynamique_Gaz_Froid aGenerateur_Thermodynamique_Gaz)
        {
            m_Theta_Max_Am = aGenerateur_Thermodynamique_Gaz.Theta_Max_Am;
            m_Theta_Min_Av = aGenerateur_Thermodynamique_Gaz.Theta_Min_Av;
        }

        /// <summary>
        /// Throws unless an upstream source is attached; returns the cold supplied this step,
        /// m_Q_fou, which is also added to the step's cooling supply total.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            if (mSourceAmont == null)
            {
                throw new Exception("Le générateur n'est relié à aucune source amont de la génération");
            }

            // Reset so that the previous call's consumptions do not remain in the reused object.
            Q_Cef_Fr.Clear();
            Init_Variables();
            // Init_Variables must come first, then this load-dependent step, then
            // Calcul_Final_Donnees_Sortie; the gas and auxiliary values read below are the results
            // of this chain.
            Calcul_Differencie(aQreq, aTheta_aval);

            Calcul_Final_Donnees_Sortie(aQreq);

            // Gas at the load ratio times Rdim is booked under the generator's energy type, e.g. 4
            // × 2 = 8, with auxiliary power under electricity.
            Q_Cef_Fr[Id_En_Gen] = m_Pgaz_Cons_LR*Data.Rdim;
            Q_Cef_Fr[RT_Types_Energies.Electricite] = m_Waux_Pro;

            // Every output entry is indexed by the current simulation step; += on the supply total
            // lets several calls in the same step accumulate.
            int pasSimu = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[pasSimu].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            m_Data_Sortie_Generateur.O_Q_Cep[pasSimu].AddToCep(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);

            m_Data_Sortie_Generateur.O_Q_fou_Fr[pasSimu] += m_Q_fou;

            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval)
        {
            // Gross full-load output is gas input times GUE, e.g. 10 × 1.3 = 13.
            m_Pfou_pc_Brut = m_Pgaz_Cons_pc*m_GUE_pc;

            switch (m_Type_Lim_T)
            {
                    #region "Aucune gestion des bornes de fonctionnement"

                // With no limits the gross output is used and the leftover demand is kept
                // non-negative: 20 against 13 leaves 7, while 10 leaves 0.
                case E_Type_Lim_T.Pas_de_limite:
                    m_Pfou_pc = m_Pfou_pc_Brut;
                    m_Q_rest = Math.Max(0,aQreq - m_Pfou_pc);

                    break;

                    #endregion

                    #region "On fait une distinction entre la limitation sur la température amont et sur la température aval"

                case E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin:
                    // A breach of either bound stops the generator, e.g. a Theta_Min_Av of 7 with
                    // the downstream temperature at 5 gives zero output and leaves the whole
                    // demand.
                    if ((m_Theta_amont > m_Theta_Max_Am) || (aTheta_aval < m_Theta_Min_Av))
                    {
                        m_Q_rest = aQreq;
                        m_Pfou_pc = 0;
                    }
                    else
                    {
                        m_Pfou_pc = m_Pfou_pc_Brut;
                    }
                    break;

                    #endregion

                    #region "On fait une alternative entre la limitation sur la température amont et sur la température aval"

                case E_Type_Lim_T.Limite_sur_Tmax_et_Tmin:
                    // Output is cut only when the upstream temperature is above its maximum and
                    // the downstream temperature is below its minimum at the same time.
                    if ((m_Theta_amont > m_Theta_Max_Am) && (aTheta_aval < m_Theta_Min_Av))
                    {
                        m_Q_rest = aQreq;
                        m_Pfou_pc = 0;
                    }
                    else
                    {
                        m_Pfou_pc = m_Pfou_pc_Brut;
                    }
                    break;

                    #endregion
            }
        }


        /// <summary>
        /// Unlike the heating and hot-water variants, both terms are added and nothing caps the
        /// sum, so rejected heat grows with gas use and cold produced.
        /// </summary>
        protected override void Calcul_Rejet()
        {
            // Rejected heat is gas input plus the cold produced at the load ratio, scaled by Rdim,
            // e.g. (20 + 26) × 1 = 46.
            m_Phi_Rejet = (m_Pgaz_Cons_LR + m_Pfou_LR) * Data.Rdim;
        }

        internal override void Calcul_Rat_Fonct_ECS()
        {
            // A cooling generator reports no hot-water operating ratio.
            m_Rat_Fonct_ECS = 0;
        }
    }
}
