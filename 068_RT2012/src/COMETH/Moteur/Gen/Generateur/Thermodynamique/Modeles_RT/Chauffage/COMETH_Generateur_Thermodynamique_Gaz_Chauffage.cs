/*
 * Models a gas-fired thermodynamic generator for space heating, built on the single-station gas
 * base class. The constructor copies the downstream maximum and upstream minimum temperature
 * bounds from the input data and creates the consumption holder. Run_Ch drives the base class
 * calculation chain for one time step. It then writes gas and auxiliary electricity consumption
 * and the supplied heat into the output data at the current simulation step. The overrides set
 * full-load output under the configured limit mode, a rejected power capped at zero, and a zero
 * hot-water ratio.
 */
using System;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using COMETH.Moteur.Cadenceur;
using RT2012.Extensions;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Chauffage
{
    internal class COMETH_Generateur_Thermodynamique_Gaz_Chauffage : COMETH_Generateur_Thermodynamique_Gaz_MonoPoste,
        IMoteur_Service_Chauffage
    {
        /// <summary>
        /// Set once by Copy from the input data; the limited modes of
        /// Calcul_Puissance_Fournie_Pleine_Charge compare it with aTheta_aval, and m_Theta_Min_Am
        /// with m_Theta_amont.
        /// </summary>
        private double m_Theta_Max_Av;
        private double m_Theta_Min_Am;

        public double Theta_Max_Av
        {
            get { return m_Theta_Max_Av; }
        }

        public double Theta_Min_Am
        {
            get { return m_Theta_Min_Am; }
        }

        public double Pn_Gen_Ch
        {
            get { return m_Pn_Gen; }
        }

        /// <summary>
        /// The same object serves the whole life of the generator; Run_Ch clears and refills it on
        /// every call before handing it to the output totals.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        /// <param name="aGenerateur_Thermodynamique_Gaz_Chauffage">Objet modele générateur</param>
        /// <param name="aData_Sortie_Generateur">Criteres de sorties du générateur</param>
        /// <param name="aPos_Gen">position du générateur dans le fichier XML</param>
        /// <param name="aId_raccord_gnr">ID du raccordement amont (Poele collectif, Centrale ...)</param>
        public COMETH_Generateur_Thermodynamique_Gaz_Chauffage(
            COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage aGenerateur_Thermodynamique_Gaz_Chauffage,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Thermodynamique_Gaz_Chauffage, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Gaz_Chauffage);
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~COMETH_Generateur_Thermodynamique_Gaz_Chauffage()
        {
        }

        private void Copy(
            COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage aGenerateur_Thermodynamique_Gaz)
        {
            m_Theta_Max_Av = aGenerateur_Thermodynamique_Gaz.Theta_Max_Av;
            m_Theta_Min_Am = aGenerateur_Thermodynamique_Gaz.Theta_Min_Am;
        }

        /// <summary>
        /// Throws when no upstream source is attached, so the source must be linked before the
        /// first step; returns m_Q_fou, which is also added to the step's heating supply total.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            if (mSourceAmont == null)
            {
                throw new Exception("Le générateur n'est relié à aucune source amont de la génération");
            }

            // Emptied first because the consumption object from the previous call is reused.
            Q_Cef_Ch.Clear();
            Init_Variables();
            // Order matters: variables are reset, then the base class computes the load-dependent
            // values from demand and downstream temperature, then the final output values; the
            // consumptions read below come from these steps.
            Calcul_Differencie(aQreq, aTheta_aval);

            Calcul_Final_Donnees_Sortie(aQreq);

            // Gas used at the load ratio, scaled by Rdim, is booked under the generator's energy
            // type, e.g. 8 × 2 = 16.
            Q_Cef_Ch[Id_En_Gen] = m_Pgaz_Cons_LR*Data.Rdim;
            Q_Cef_Ch[RT_Types_Energies.Electricite] = m_Waux_Pro;

            // Outputs are indexed by the current simulation step, and += on the supply total makes
            // several calls in one step add up.
            int pasSimu = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[pasSimu].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_Cep[pasSimu].AddToCep(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);

            m_Data_Sortie_Generateur.O_Q_fou_Ch[pasSimu] += m_Q_fou;
            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval)
        {
            // Gross full-load output is gas input times GUE, e.g. 10 × 1.4 = 14.
            m_Pfou_pc_Brut = m_Pgaz_Cons_pc*m_GUE_pc;
            switch (m_Type_Lim_T)
            {
                #region "Aucune gestion des bornes de fonctionnement"

                // With no limits the whole gross output is available and the shortfall is kept
                // non-negative: demand 20 against 14 leaves 6, demand 12 leaves 0.
                case E_Type_Lim_T.Pas_de_limite:
                    m_Pfou_pc = m_Pfou_pc_Brut;
                    m_Q_rest = Math.Max(0,aQreq - m_Pfou_pc);

                    break;

                #endregion

                    #region "On fait une distinction entre la limitation sur la température amont et sur la température aval"

                // The generator stops if either bound is crossed, e.g. Theta_Min_Am -5 with
                // upstream at -7 stops it even when the downstream temperature is in range, and
                // all demand stays unmet.
                case E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin:
                    if ((m_Theta_amont < m_Theta_Min_Am) || (aTheta_aval > m_Theta_Max_Av))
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

                // Output drops to zero only when both bounds are crossed at once; one bound
                // crossed alone keeps the gross output.
                case E_Type_Lim_T.Limite_sur_Tmax_et_Tmin:
                    if ((m_Theta_amont < m_Theta_Min_Am) && (aTheta_aval > m_Theta_Max_Av))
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

        protected override void Calcul_Rejet()
        {
            // Math.Min caps the result at zero: gas 20 against 26 supplied with Rdim 1 gives -6,
            // while any gas above supply gives 0.
            m_Phi_Rejet = Math.Min(0, m_Pgaz_Cons_LR - m_Pfou_LR)*Data.Rdim;
        }

        internal override void Calcul_Rat_Fonct_ECS()
        {
            // A heating-only generator reports no hot-water operating ratio.
            m_Rat_Fonct_ECS = 0;
        }
    }
}
