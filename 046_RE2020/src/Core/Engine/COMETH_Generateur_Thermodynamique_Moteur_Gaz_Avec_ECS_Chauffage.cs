/*
 * Adapts a gas-engine heat pump that serves heating and also hot water through a companion
 * indirect-ECS object. The constructor copies the temperature limits and ECS performance data,
 * then builds that companion from the same inputs. Run_Ch either takes a zero-demand shortcut or
 * runs the base calculation chain, then fills gas and auxiliary electricity consumption. When the
 * unit is not reversible, it lets the companion recover heat for ECS. It then writes auxiliary
 * power, load rate, rejected heat, consumption and delivered heat into the current tick's outputs.
 * Run_Ecs hands the whole ECS request to the companion and books only its pump electricity.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage : COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        private double m_Theta_Max_Av = 0;
        private double m_Theta_Min_Am = 0;

        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Chauffage;
        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Production_Indirecte_ECS;

        private COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS m_Production_Indirecte_ECS;
        private COMETH_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste m_Poste_Utilise_En_Dernier;

        public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS Production_Indirecte_ECS => m_Production_Indirecte_ECS;

        public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage(
             COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage,
             COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
             int aPos_Gen,
             int aId_raccord_gnr) : base(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage);
            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage.Id_Parent_Production_Stockage;
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();            
            // The companion receives the same data object, output record, position and connection
            // id as this generator.
            m_Production_Indirecte_ECS = new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr);            
        }

        public double Theta_Max_Av => m_Theta_Max_Av;

        public double Theta_Min_Am => m_Theta_Min_Am;

        public double Pn_Gen_Ch => m_Pn_Gen;

        public double Pn_Gen_Ecs => m_Pn_Gen;

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }


        public int IdGnr_ecs_saisonnier { get; set; }

        private void Copy(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS)
        {
            m_Theta_Max_Av = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Theta_Max_Av;
            m_Theta_Min_Am = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Theta_Min_Am;
            // ECS efficiency matrix, ECS temperatures, pump power, pivot efficiency and the
            // downstream and upstream temperature grids go into inherited fields used by the ECS
            // calculations.
            m_Matrice_Eff_ECS = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Matrice_Eff_ECS;
            m_Tecs_max = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Tecs_max;
            m_Taval_ecs_nom = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Taval_ecs_nom;
            m_Ppompe_ECS = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Ppompe_ECS;
            m_Eff_ECS_pivot = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Eff_ECS_pivot;
            m_Val_Theta_Aval = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Val_Temp_Aval;
            m_Val_Theta_Amont = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Val_Temp_Amont;
        }

        public void Initialise()
        {
            
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            Init_Variables();

            // No demand or no available power skips the calculation chain. Load, gas input and
            // output are zeroed while auxiliaries keep standby power times the ratio, so aQreq 0
            // with ratio 1 still books m_Paux0 and ratio 0 books zero.
            if (aQreq == 0 || aRat_puiDispo == 0)
            {
                m_LR = 0;
                m_Pgaz_Cons_LR = 0;
                m_Pfou_LR = 0;
                m_Paux = m_Paux0 * aRat_puiDispo;
            }
            else
            {
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }

            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ch[Id_En_Gen] = m_Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Ch[E_Id_En_Gen.Electricite] = Waux_Pro;

            // Heat recovery for ECS runs only when m_Is_Reversible is 0. It runs after the outputs
            // are finalised, using this step's m_Q_cons, upstream temperature and downstream
            // temperature.
            if (m_Is_Reversible == 0)
            {
                m_Production_Indirecte_ECS.Calcul_RecupECS_Ch(m_Q_cons, m_Theta_amont, aTheta_aval);
            }

            int tick = Cadenceur.T_Simul.Valeur;
            // Auxiliary power, load rate and rejection are assigned, so a later call in the same
            // tick replaces them, while delivered heat is accumulated.
            m_Data_Sortie_Generateur.O_Waux_Pro[tick] = Waux_Pro;
            m_Data_Sortie_Generateur.O_Taux_Charge_Ch[tick] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Phi_Rejet[tick] = m_Phi_Rejet;
            m_Data_Sortie_Generateur.O_Q_Cef[tick].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_fou_Ch[tick] += m_Q_fou;

            return m_Q_fou;
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double Q_fou_from_vase_ECS = 0;

            Init_Variables();

            // The companion computes the heat delivered for ECS. Only its pump energy is written
            // here, into the electricity entry, and the delivered heat is added to the tick's ECS
            // output.
            Q_fou_from_vase_ECS = m_Production_Indirecte_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            gk = m_Production_Indirecte_ECS.Wpompe_ecs;
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] = m_Production_Indirecte_ECS.Wpompe_ecs;

            int tick = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[tick] += Q_fou_from_vase_ECS;           
            return Q_fou_from_vase_ECS;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo = 1)
        {
            // INITIALISATION
            m_Pfou_pc_Brut = m_Pgaz_pc * m_GUE_pc;

            // Gross full-load output is gas input times GUE. With no limit, m_Q_rest is the part
            // of aQreq above ratio times output, floored at zero: aQreq 40, ratio 1 and output 30
            // leave 10.
            if (m_Type_Lim_T == E_Type_Lim_T.Pas_de_limite)
            {
                m_Pfou_pc = m_Pfou_pc_Brut;
                m_Q_rest = Math.Max(0d, aQreq - aRat_puiDispo * m_Pfou_pc);
                return;
            }

            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                // Or-limit: either crossed bound blocks operation and leaves all of aQreq unmet.
                if (m_Theta_amont < m_Theta_Min_Am || aTheta_aval > m_Theta_Max_Av)
                {
                    // fonctionnement interdit
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0d;
                }
                else
                {
                    m_Pfou_pc = m_Pfou_pc_Brut;
                }
                return;
            }

            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
            {
                // And-limit: only both bounds crossed together block operation, so a single
                // crossed bound still gives full gross output.
                if (m_Theta_amont < m_Theta_Min_Am && aTheta_aval > m_Theta_Max_Av)
                {
                    // fonctionnement interdit
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0d;
                    return;
                }
                else
                {
                    m_Pfou_pc = m_Pfou_pc_Brut;
                }
                return;
            }

        }

        protected override void Calcul_Rejet()
        {
            // Gas consumed minus heat supplied at part load, clipped to non-positive values and
            // then scaled by Rdim.
            m_Phi_Rejet = Math.Min(0d, m_Pgaz_Cons_LR - m_Pfou_LR) * Data.Rdim;
        }

        internal override void Calcul_Rat_Fonct_ECS()
        {
            m_Rat_Fonct_ECS = 0d;
        }
    }
}
