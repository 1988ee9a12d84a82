/*
 * Computes the hot-water heat need of one emitter group for each simulation time step. A caller
 * first sets the inputs through the properties, then calls Init, then Calcul_Besoin_Intermediaire.
 * For individual houses and for collective housing, Init derives nu and a from area and dwelling
 * count, replacing any values set earlier. Other usages keep nu and a exactly as the caller set
 * them. Calcul_Besoin_Intermediaire turns a times nu into a weekly volume, scales it for the
 * sensitivity study and fills two per-step arrays: one with the volume after corr_em_e and one
 * without. Both arrays take their length from the shared COMETH_Cadenceur simulation duration.
 */
using System;
using System.Linq;
using RT2012.Entree.Eex;
using RT2012.Typologie;
using COMETH.Moteur.Cadenceur;
using RT2012.Extensions;

namespace RT2012.Prepro_RT2012
{
    internal class Prepro_Besoin_ECS
    {
        #region Variables automatiques

        private double m_theta_cw;
        /// <summary>
        /// Retourne ou change la valeur de theta_cw
        /// </summary>
        public double theta_cw
        {
            get
            {
                return this.m_theta_cw;
            }
            set
            {
                this.m_theta_cw = value;
            }
        }

        /// <summary>
        /// Multiplier applied to the weekly volume for the corrected array only. The raw array
        /// ignores it.
        /// </summary>
        private double m_corr_em_e;
        /// <summary>
        /// Retourne ou change la valeur de corr_em_e
        /// </summary>
        public double corr_em_e
        {
            get
            {
                return this.m_corr_em_e;
            }
            set
            {
                this.m_corr_em_e = value;
            }
        }

        /// <summary>
        /// Write-only. It multiplies a to give the weekly volume, and Init overwrites it for the
        /// two housing usages.
        /// </summary>
        private double m_nu;
        /// <summary>
        /// Change la valeur de nu
        /// </summary>
        public double nu
        {
            set
            {
                this.m_nu = value;
            }
        }

        /// <summary>
        /// One weight per time step. It must be set before Calcul_Besoin_Intermediaire and hold at
        /// least Duree_Simul entries, otherwise the loop throws.
        /// </summary>
        private double[] m_ah;
        /// <summary>
        /// Change la valeur de ah
        /// </summary>
        public double[] ah
        {
            set
            {
                this.m_ah = value;
            }
        }

        private double m_a;
        /// <summary>
        /// Change la valeur de a
        /// </summary>
        public double a
        {
            set
            {
                this.m_a = value;
            }
        }


        private RT_Usage m_Usage;
        /// <summary>
        /// Retourne ou change la valeur de Usage
        /// </summary>
        public RT_Usage Usage
        {
            get
            {
                return this.m_Usage;
            }
            set
            {
                this.m_Usage = value;
            }
        }



        /// <summary>
        /// Retourne ou change la valeur de agr_em_e
        /// </summary>
        private double m_agr_em_e;
        /// <summary>
        /// Floor area read only by the individual-house branch of Init. The collective branch reads
        /// a_hab instead.
        /// </summary>
        public double agr_em_e
        {
            get
            {
                return this.m_agr_em_e;
            }
            set
            {
                this.m_agr_em_e = value;
            }

        }


        /// <summary>
        /// Retourne ou change la valeur de a_hab
        /// </summary>
        private double m_a_hab;
        public double a_hab
        {
            get
            {
                return this.m_a_hab;
            }
            set
            {
                this.m_a_hab = value;
            }

        }

        /// <summary>
        /// Retourne ou change la valeur de nb_lgt
        /// </summary>
        private double m_nb_lgt;
        /// <summary>
        /// Divisor in the collective branch. A zero here does not throw in double arithmetic; it
        /// gives an infinite area per dwelling, and the NaN or infinity then runs through every
        /// later value.
        /// </summary>
        public double nb_lgt
        {
            get
            {
                return this.m_nb_lgt;
            }
            set
            {
                this.m_nb_lgt = value;
            }

        }

        /// <summary>
        /// Retourne ou change la valeur de nb_maison_gr_e
        /// </summary>
        private double m_nb_maison_gr_e;
        public double nb_maison_gr_e
        {
            get
            {
                return this.m_nb_maison_gr_e;
            }
            set
            {
                this.m_nb_maison_gr_e = value;
            }

        }


        private double m_v_uw_hebdo_corr;
        /// <summary>
        /// Retourne ou change la valeur de v_uw_hebdo_corr
        /// </summary>
        public double v_uw_hebdo_corr
        {
            get
            {
                return this.m_v_uw_hebdo_corr;
            }
            set
            {
                this.m_v_uw_hebdo_corr = value;
            }
        }


        /// <summary>
        /// Allocated in the constructor. A replacement array assigned here must still have
        /// Duree_Simul entries, because the loop writes that many.
        /// </summary>
        private double[] m_qw_intermediaire_em_e;
        /// <summary>
        /// Retourne ou change la valeur de qw_intermediaire_em_e
        /// </summary>
        public double[] qw_intermediaire_em_e
        {
            get
            {
                return this.m_qw_intermediaire_em_e;
            }
            set
            {
                this.m_qw_intermediaire_em_e = value;
            }
        }


        private double[] m_qw_brut_intermediaire_em_e;
        /// <summary>
        /// Retourne ou change la valeur de qw_brut_intermediaire_em_e
        /// </summary>
        public double[] qw_brut_intermediaire_em_e
        {
            get
            {
                return this.m_qw_brut_intermediaire_em_e;
            }
            set
            {
                this.m_qw_brut_intermediaire_em_e = value;
            }
        }


        /// <summary>
        /// Retourne ou change la valeur de theta_ec
        /// </summary>
        private double m_theta_ec;
        /// <summary>
        /// Only stored here and read back by the caller; no calculation in this class uses it.
        /// </summary>
        public double theta_ec
        {
            get
            {
                return this.m_theta_ec;
            }
            set
            {
                this.m_theta_ec = value;
            }
        }
        #endregion

        /// <summary>
        /// Intermediate results rewritten by Init and Calcul_Besoin_Intermediaire. They keep no
        /// state between calls.
        /// </summary>
        private double m_n_adeq_gr;
        private double m_n_max_gr;
        private double m_A_lgt_gr;
        private double m_A_maison_gr;
        private double m_v_uw_hebdo;

        /// <summary>
        /// Constructeur par défaut de Besoin_ECS
        /// </summary>
        public Prepro_Besoin_ECS()
        {
            COMETH_Cadenceur aCadenceur = COMETH.Moteur.Cadenceur.COMETH_Cadenceur.Cadenceur;

            // The array length is fixed at construction from the simulation duration at that
            // moment. If the duration changes before the calculation runs, the loop bound and the
            // array sizes no longer match.
            m_qw_intermediaire_em_e = new double[aCadenceur.Duree_Simul.Valeur];
            m_qw_brut_intermediaire_em_e = new double[aCadenceur.Duree_Simul.Valeur];

        }
        /// <summary>
        /// Destructeur de Besoin_ECS
        /// </summary>
        ~Prepro_Besoin_ECS()
        {
        }
        /// <summary>
        /// Fonction d'initialisation des valeurs non données 
        /// </summary>
        public void Init()
        {
            // Any other usage skips both branches, so the nu and a set from outside flow unchanged
            // into the weekly volume.
            switch (this.m_Usage)
            {
                case RT_Usage.Maison_individuelle:
                    Init_En_Residentiel_Individuel();
                    break;
                case RT_Usage.Residentiel_collectif:
                    Init_En_Residentiel_Collectif();
                    break;
            }
        }

        private void Init_En_Residentiel_Individuel()
        {
            this.m_A_maison_gr = this.m_agr_em_e / this.m_nb_maison_gr_e;
            // The three ranges join without jumps: the formula gives 1 at 30 and 1.75 at 70.
            // Example: 100 of area over 2 houses is 50 per house, so 1.75 - 0.01875*20 = 1.375.
            if (this.m_A_maison_gr < 30)
                this.m_n_max_gr = 1;
            else if (this.m_A_maison_gr < 70)
                this.m_n_max_gr = 1.75 - 0.01875 * (70 - this.m_A_maison_gr);
            else
                this.m_n_max_gr = 0.025 * this.m_A_maison_gr;


            // Above 1.75, only 30 % of the excess counts. For example, an n_max of 2.5 counts as
            // 1.75 + 0.3*0.75 = 1.975 per house.
            if (this.m_n_max_gr < 1.75)
                this.m_n_adeq_gr = this.m_nb_maison_gr_e * this.m_n_max_gr;
            else
                this.m_n_adeq_gr = this.m_nb_maison_gr_e * (1.75 + 0.3 * (this.m_n_max_gr - 1.75));

            this.m_nu = this.m_n_adeq_gr;
            // a is per-occupant volume, capped at 500. Example: 100 of area with n_adeq 2.75 gives
            // 40*100/2.75 ≈ 1454.5, so the cap of 500 applies.
            this.m_a = System.Math.Min(500, 40 * this.m_agr_em_e / this.m_n_adeq_gr);

        }


        private void Init_En_Residentiel_Collectif()
        {
            this.m_A_lgt_gr = this.m_a_hab / this.m_nb_lgt;
            // Same shape as the individual branch, with breakpoints at 10 and 50 and a slope of
            // 0.035 above 50, which also gives 1.75 at 50.
            if (this.m_A_lgt_gr < 10)
                this.m_n_max_gr = 1;
            else if (this.m_A_lgt_gr < 50)
                this.m_n_max_gr = 1.75 - 0.01875 * (50 - this.m_A_lgt_gr);
            else
                this.m_n_max_gr = 0.035 * this.m_A_lgt_gr;

            if (this.m_n_max_gr < 1.75)
                this.m_n_adeq_gr = this.m_nb_lgt * this.m_n_max_gr;
            else
                this.m_n_adeq_gr = this.m_nb_lgt * (1.75 + 0.3 * (this.m_n_max_gr - 1.75));

            this.m_nu = this.m_n_adeq_gr;
            // Example: a_hab 50 over 10 dwellings is 5 per dwelling, so n_max is 1, n_adeq is 10
            // and a = min(500, 40*50/10) = 200.
            this.m_a = System.Math.Min(500, 40 * this.m_a_hab / this.m_n_adeq_gr);
        }

        private void Calcul_Volume_Hebdomadaire_Eau_Puisee(E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            this.m_v_uw_hebdo = this.m_a * this.m_nu ;
            // The pessimistic case adds 30 %, the optimistic case removes 30 %, and any other
            // study type keeps a*nu. Example: 200*10 = 2000 becomes 2600 when pessimistic.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)
            {
                this.m_v_uw_hebdo *= 1.3;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste )
            {
                this.m_v_uw_hebdo *= 0.7;
            }
            // Continuing the example, a corr_em_e of 0.95 turns 2600 into 2470. m_v_uw_hebdo keeps
            // the uncorrected 2600 for the raw array.
            this.m_v_uw_hebdo_corr = this.m_v_uw_hebdo * this.m_corr_em_e ;
        }

        /// <summary>
        /// Fonction de calcul du besoin 
        /// </summary>
        public void Calcul_Besoin_Intermediaire(E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
          double aDebit = 0;
            // Must run first because the loop reads both weekly volumes it sets.
            Calcul_Volume_Hebdomadaire_Eau_Puisee(aType_Etude_Sensibilite);

            COMETH_Cadenceur cadenceur = COMETH_Cadenceur.Cadenceur;
            for (int i = 0; i < cadenceur.Duree_Simul.Valeur; i++)
            {
                // Each step spreads the weekly volume by that step's weight in ah. Both arrays use
                // the same constant factor and differ only by corr_em_e.
                aDebit = this.m_v_uw_hebdo_corr * this.m_ah[i] ;

                this.m_qw_intermediaire_em_e[i] = 1.160674 * aDebit;
                aDebit = this.m_v_uw_hebdo * this.m_ah[i] ;
                this.m_qw_brut_intermediaire_em_e[i] = 1.160674 * aDebit;

            }



        }


    }
}
