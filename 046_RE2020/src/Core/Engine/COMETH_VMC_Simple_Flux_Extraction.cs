/*
 * Drives an extract-only ventilation unit through one COMETH_Ventilateur_Extraction fan that holds
 * the list of per-room extract motors. Each step, Run_System gives the fan its coefficient, taken
 * from the per-step C_vent array or from m_Pvent_rafnoc_rep when i_rafnoc_active is 1. It also
 * adds the motors' flows to the output series and sets H_vent from the first motor. Get_Conso then
 * runs the fan and returns its consumption. Flags, operative thresholds and the mean indoor
 * temperature are aggregated over the motors. Heating, cooling, supply temperature and humidity
 * are all reported as 0.
 */
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RE2020.Core.Engine;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core.Engine
{
    class COMETH_VMC_Simple_Flux_Extraction : COMETH_Ventilation_Mecanique
    {
        protected COMETH_Ventilateur_Extraction m_Ventilateur_Extraction;
        private double m_T_air_int_moy;
        protected double[] m_C_vent;
        private double m_H_vent;

        public COMETH_VMC_Simple_Flux_Extraction(NORBEMEX_VMC_Simple_Flux aVMC_Simple_Flux, COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique)
            : base(aData_Sortie_Ventilation_Mecanique)
        {
            // The fan is linked back to this unit and gets an empty motor list before Copy runs.
            // Motors are added to that list afterwards through
            // Ventil_Specifique_Repris_Collection.
            m_Ventilateur_Extraction = new COMETH_Ventilateur_Extraction();
            m_Ventilateur_Extraction.Set_System(this);
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
            Copy(aVMC_Simple_Flux);
            // B2nd is set back to 1 after Copy, so the weight always starts at 1 whatever the copy
            // did.
            B2nd = 1;
        }

        ~COMETH_VMC_Simple_Flux_Extraction()
        {
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = null;
            m_Ventilateur_Extraction = null;
        }

        #region /* PREMIERE_PARTIE */
        // Weight of the outdoor temperature on the duct surroundings (B2nd); 1 until the building sets it.
        private double B_nonvoid = 1;

        public override double B2nd
        {
            get => B_nonvoid;
            set => B_nonvoid = value;
        }
        public override int Id_Et
        {
            get => m_Id_Et;
            set => m_Id_Et = value;
        }
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get => m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection;
            set => m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = value;
        }
        /// <summary>
        /// Each read returns a new empty list and writes are dropped. Loops over supply motors
        /// therefore do nothing, and items added to the returned list are lost.
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection { get => new List<IMoteur_Ventil_Specifique_Souffle>(); set { } }
        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }
        /// <summary>
        /// The value is read at the current simulation step, so C_vent must hold one entry per step
        /// of the run.
        /// </summary>
        public double Cvent => m_C_vent[Cadenceur.T_Simul.Valeur];
        public double[] C_vent { get => m_C_vent; set => m_C_vent = value; }
        public override double T_air_int_moy => Calcul_Theta_Air_Moy();
        public override double T_melange => 0;
        public override int Aut_Ch
        {
            get
            {
                // Returns 1 as soon as any motor allows heating; an empty list gives 0. Aut_Fr
                // below follows the same rule for cooling.
                foreach (IMoteur_Ventil_Specifique_Repris aMoteur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    if (aMoteur.Aut_Ch_Int != 0)
                    {
                        return 1;
                    }
                }
                return 0;
            }
        }
        public override int Aut_Fr
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aMoteur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    if (aMoteur.Aut_Fr_Int != 0)
                    {
                        return 1;
                    }
                }
                return 0;
            }
        }
        public override int Aut_Fr_pro
        {
            get
            {
                // Unlike the two flags above, this one needs every motor to allow it: a single
                // false gives 0. An empty list gives 1.
                foreach (IMoteur_Ventil_Specifique_Repris aMoteur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    if (!aMoteur.Aut_Fr_Int_pro)
                    {
                        return 0;
                    }
                }
                return 1;
            }
        }
        public override double Theta_op_act
        {
            get
            {
                // Seeded from the first motor, so an empty list throws before the loop starts. The
                // result is the largest Theta_op_h_1 over all motors.
                double theta_op_act = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aMoteur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    theta_op_act = Math.Max(aMoteur.Theta_op_h_1, theta_op_act);
                }
                return theta_op_act;
            }
        }
        public override double Theta_op_desact
        {
            get
            {
                // Same seed as Theta_op_act, but this keeps the smallest Theta_op_h_1, so with one
                // motor both properties are equal.
                double theta_op_desact = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aMoteur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    theta_op_desact = Math.Min(aMoteur.Theta_op_h_1, theta_op_desact);
                }
                return theta_op_desact;
            }
        }
        public override double Q_Chaud => 0;
        public override double Q_Froid => 0;
        public override double T_Extrait => m_Ventilateur_Extraction.T_extr2;
        #endregion
        #region Methodes_Premiere_Partie

        public void Copy(NORBEMEX_VMC_Simple_Flux aVMC_Simple_Flux)
        {
            Index = aVMC_Simple_Flux.Index;
            m_C_vent = aVMC_Simple_Flux.Cvent;
            m_Id_Et = aVMC_Simple_Flux.Id_Et;
            // Passes false for the well flag of the base copy. The supply-side variant computes
            // this flag from its well ids.
            Copy(aVMC_Simple_Flux, false);
        }

        public override void Init()
        {
            // Calcul_Rafnoc runs before the motors are set up. Then each motor computes its
            // volumic flows and, after that, its mass flows.
            Calcul_Rafnoc();
            foreach (IMoteur_Ventil_Specifique_Repris aMoteur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                aMoteur.Calcul_Debits_Volumiques();
                aMoteur.Calcul_Massique_Specifique();
            }
        }

        public override void Run()
        {
            Dispatch_Conso();
        }

        public override void Run_PartieII_Init() { }

        public override void Run_PartieII_Run() { }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            // The fan has to run for the step before its consumption is computed from that state.
            m_Ventilateur_Extraction.Run_System();
            return m_Ventilateur_Extraction.Calcul_Conso_System();
        }

        public override double T_air_in_Prev_Comp()
        {
            return 0;
        }

        public override double T_air_out()
        {
            return 0;
        }

        public override double W_air_out()
        {
            return 0;
        }

        public override void Run_System()
        {
            int cStep = Cadenceur.T_Simul.Valeur;
            // When i_rafnoc_active is 1, the single value m_Pvent_rafnoc_rep replaces the per-step
            // entry of C_vent.
            if (i_rafnoc_active == 1)
            {
                m_Ventilateur_Extraction.C_vent = m_Pvent_rafnoc_rep;
            }
            else
            {
                m_Ventilateur_Extraction.C_vent = m_C_vent[Cadenceur.T_Simul.Valeur];
            }
            m_Ventilateur_Extraction.b = B2nd;

            foreach (IMoteur_Ventil_Specifique_Repris aMoteur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                // Flows are converted to per-hour values by × 3600 and added to the step's slot.
                // Nothing here clears that slot, so each call within one step adds the flows
                // again.
                m_Data_Ventilation_Mecanique_sortie.q_spec_repris[cStep] += aMoteur.Qv_rep_cond * 3600;
            }
            // Only the first motor counts, and an empty list throws here. Example: Qv 0.05,
            // Rho_Int 1.2 and Rho_ext 1.25 give 0.05 × 1.2 / 1.25 × 1006 ≈ 48.29.
            m_H_vent = Math.Abs(m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Qv_rep_cond) * m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Rho_Int / Climat.Rho_ext.Valeur * 1006 * 1;
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        private double Calcul_Theta_Air_Moy()
        {
            double top1 = 0;
            double div1 = 0;

            foreach (IMoteur_Ventil_Specifique_Repris aMoteur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                top1 = top1 + aMoteur.Temp_Int * aMoteur.Rho_Int * aMoteur.Qv_rep_cond;
                div1 = div1 + aMoteur.Rho_Int * aMoteur.Qv_rep_cond;
            }
            // This is a flow-weighted mean. Example: 20 °C with Rho·Qv = 0.06 and 22 °C with 0.02
            // give (1.2 + 0.44) / 0.08 = 20.5. If every flow is zero, the 0/0 division gives NaN.
            m_T_air_int_moy = top1 / div1;
            return m_T_air_int_moy;
        }

        public override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            // Copies the unit's i_rafnoc_active to every motor, so their own flow choice follows
            // the unit's flag.
            foreach (IMoteur_Ventil_Specifique_Repris aMoteur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                aMoteur.I_rafnoc_active = i_rafnoc_active;
            }
        }

        public override double H_vent
        {
            get => m_H_vent;
            // Writes are ignored, and the value changes only in Run_System.
            set
            {
            }
        }
        #endregion
        #region Methodes_Deuxieme_Partie
        public override float[] Ivent { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public override double Qm_Air_Extrait
        {
            get
            {
                double aQm_Air_Extrait = 0;
                // The sum of Qm over all extract motors; with no motors it is 0.
                foreach (IMoteur_Ventil_Specifique_Repris aMoteur in Ventil_Specifique_Repris_Collection)
                {
                    aQm_Air_Extrait += aMoteur.Qm;
                }
                return aQm_Air_Extrait;
            }
        }
        public override double Q_Chaud_Antigel => throw new NotImplementedException();
        public override double Q_Chaud_Humidificateur => throw new NotImplementedException();
        public override double Q_Chaud_Prechaud => throw new NotImplementedException();

        public override double Q_recup_echangeur_ventil_recalc_annuel { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public override double Cef_ven_souf_recalc_annuel { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }

        #endregion
    }
}
