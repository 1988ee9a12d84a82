/*
 * Drives a supply-only ventilation unit through a COMETH_Ventilateur_Soufflage fan and a
 * COMETH_Dispatcheur_Soufflage that starts out sharing the fan's motor list. The fresh-air
 * temperature comes from a delegate that reads outdoor air by default and the climatic well outlet
 * once Puits_Climatique is set. When a hydraulic well is present and running, that temperature is
 * pulled toward the well's water through a coil efficiency. The efficiency is computed as soon as
 * Puits_Hydraulique is assigned, so its inputs must already be set. Get_Conso runs the dispatcher
 * each step, and an end-of-hour handler writes the hourly outputs and H_vent.
 */
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RE2020.Core.Engine;
using RE2020.Core.Exceptions;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core.Engine
{
    class COMETH_VMC_Simple_Flux_Insufflation : COMETH_Ventilation_Mecanique
    {
        public double Qm_AN_occ_hiv { get; set; }
        public double Qm_AN_occ_ete { get; set; }
        public double Qm_air_neuf { get; set; }
        public RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; set; }
        public double Theta_air_out_batt_ch { get; set; }
        public double Theta_air_out_batt_fr { get; set; }
        public double E_batt_ch { get; set; }
        public double E_batt_fr { get; set; }
        public double Pch { get; set; }
        public double Pfr { get; set; }
        public RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; set; }

        /// <summary>
        /// Delegate types for the strategies that set the fresh-air temperature.
        /// </summary>
        private delegate void D_Calcul_T_Puits_Hydraulique();
        private delegate double D_Gestion_T_Puits_Climatique();
        protected COMETH_Ventilateur_Soufflage m_Ventilateur_Soufflage;
        private COMETH_Dispatcheur_Soufflage m_Dispatcheur_Soufflage;
        private COMETH_Puits_Climatique m_Puits_Climatique;
        private COMETH_Puits_Hydraulique m_Puits_Hydraulique;
        private double m_T_AN;
        /// <summary>
        /// Starts as Calcul_T_Exterieure and is switched only by the Puits_Climatique setter.
        /// </summary>
        private D_Gestion_T_Puits_Climatique Calcul_T_AN;
        private D_Calcul_T_Puits_Hydraulique Calcul_T_Puits_Hydraulique;
        private double m_H_vent;
        protected double[] m_C_vent;
        private int m_Id_Puits_Climatique;
        private int m_Id_Puits_Hydraulique;
        #region Variables_Intermediaire_PH_Partie_II
        private RT_Detail_Echangeur_PH m_Detail_Echangeur_PH;
        private double m_Efficacite_PH;
        private double m_UA_echPH;
        private double m_C_air_neuf;
        private double m_C_eau_PH;
        #endregion
        public COMETH_VMC_Simple_Flux_Insufflation(NORBEMEX_VMC_Simple_Flux aVMC_Simple_Flux, COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique)
            : base(aData_Sortie_Ventilation_Mecanique)
        {
            // The default source is outdoor air, so a unit without a climatic well reads
            // Climat.Theta_ext.
            Calcul_T_AN = Calcul_T_Exterieure;
            // The handler runs at every hour end of the Cadenceur for as long as this unit stays
            // subscribed.
            Cadenceur.OnEndHour += Set_Data_OnEndHourExtra;
            m_Ventilateur_Soufflage = new COMETH_Ventilateur_Soufflage();
            m_Ventilateur_Soufflage.Set_System(this);
            m_Dispatcheur_Soufflage = new COMETH_Dispatcheur_Soufflage();
            m_Dispatcheur_Soufflage.Set_System(m_Ventilateur_Soufflage);
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
            // The dispatcher holds the same list object as the fan. Setting
            // Ventil_Specifique_Soufflage_Collection later replaces only the fan's list, and the
            // dispatcher keeps this one.
            m_Dispatcheur_Soufflage.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            Copy(aVMC_Simple_Flux);
            // B2nd is set back to 1 after Copy, so the weight always starts at 1.
            B2nd = 1;
        }

        ~COMETH_VMC_Simple_Flux_Insufflation()
        {
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = null;
            m_Ventilateur_Soufflage = null;
            m_Dispatcheur_Soufflage = null;
            Calcul_T_AN = null;
        }

        #region /* PREMIERE_PARTIE */
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get => m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            set => m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = value;
        }
        /// <summary>
        /// Each read returns a new empty list and writes are dropped, so loops over extract motors
        /// in this unit never run.
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection { get => new List<IMoteur_Ventil_Specifique_Repris>(); set { } }
        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        public COMETH_Puits_Climatique Puits_Climatique
        {
            get => m_Puits_Climatique;
            set
            {
                // The delegate switches on any assignment, including null, and nothing here
                // switches it back to outdoor air.
                Calcul_T_AN = Calcul_T_Puits_Climatique;
                m_Puits_Climatique = value;
            }
        }

        public COMETH_Puits_Hydraulique Puits_Hydraulique
        {
            get => m_Puits_Hydraulique;
            set
            {
                m_Puits_Hydraulique = value;
                // InitPuitsHydraulique runs here. Type_eff_echangeur, Pch, Pfr,
                // Synchro_Surventil_Puits and the supply motors must be in place before the well
                // is assigned.
                InitPuitsHydraulique();
            }
        }
        // Weight of the outdoor temperature on the duct surroundings (B2nd); 1 until the building sets it.
        private double B_nonvoid = 1;

        public override double B2nd
        {
            get => B_nonvoid;
            set => B_nonvoid = value;
        }
        public int Id_Puits_Climatique
        {
            get => m_Id_Puits_Climatique;
            set => m_Id_Puits_Climatique = value;
        }
        public int Id_Puits_Hydraulique
        {
            get => m_Id_Puits_Hydraulique;
            set => m_Id_Puits_Hydraulique = value;
        }
        public override int Id_Et
        {
            get => m_Id_Et;
            set => m_Id_Et = value;
        }
        /// <summary>
        /// The value is read at the current simulation step, so C_vent must hold one entry per
        /// step.
        /// </summary>
        public double Cvent => m_C_vent[Cadenceur.T_Simul.Valeur];
        public double[] C_vent { get => m_C_vent; set => m_C_vent = value; }
        public override double T_air_int_moy
        {
            get
            {
                double top1 = 0;
                double div1 = 0;

                foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                {
                    top1 = top1 + aMoteur.Temp_Int * aMoteur.Rho_Int * aMoteur.Qv_souf_cond;
                    div1 = div1 + aMoteur.Rho_Int * aMoteur.Qv_souf_cond;
                }
                // Flow-weighted mean over supply motors. Example: 19 °C with Rho·Qv = 0.03 and 23
                // °C with 0.01 give (0.57 + 0.23) / 0.04 = 20. If every flow is zero, this gives
                // NaN.
                return top1 / div1;
            }
        }

        public override double T_melange => 0;

        public override int Aut_Ch
        {
            get
            {
                // Returns 1 if any motor allows heating, else 0. Run_System uses this flag to
                // choose between E_batt_ch and E_batt_fr.
                foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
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
                foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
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
                // Every motor must allow it; an empty list gives 1.
                foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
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
                // An empty list throws on [0]. Otherwise the result is the largest Theta_op_h_1.
                double theta_op_act = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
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
                // Smallest Theta_op_h_1; an empty list throws on [0].
                double theta_op_desact = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                {
                    theta_op_desact = Math.Min(aMoteur.Theta_op_h_1, theta_op_desact);
                }
                return theta_op_desact;
            }
        }
        public override double Q_Chaud => 0;
        public override double Q_Froid => 0;
        public override double T_Extrait => 0;
        #endregion

        #region Methodes_Premiere_Partie

        public void Copy(NORBEMEX_VMC_Simple_Flux aVMC_Simple_Flux)
        {
            Index = aVMC_Simple_Flux.Index;
            m_C_vent = aVMC_Simple_Flux.Cvent;
            m_Id_Et = aVMC_Simple_Flux.Id_Et;
            m_Id_Puits_Climatique = aVMC_Simple_Flux.Id_Puits_Climatique;
            bool bl_Exist_Puit = false;
            m_Id_Puits_Hydraulique = aVMC_Simple_Flux.Id_Puits_Hydraulique;
            m_Detail_Echangeur_PH = aVMC_Simple_Flux.Detail_Echangeur_PH;
            m_Efficacite_PH = aVMC_Simple_Flux.Efficacite_PH;
            m_UA_echPH = aVMC_Simple_Flux.UA_echPH;
            // An id above 0 on either kind of well marks the unit as having a well. Ids of 0 or
            // below mean there is none.
            if (m_Id_Puits_Hydraulique > 0 || m_Id_Puits_Climatique > 0)
            {
                bl_Exist_Puit = true;
            }
            // The well flag derived above is handed on to the base copy.
            Copy(aVMC_Simple_Flux, bl_Exist_Puit);
        }

        public bool Check_IsRelieClim()
        {
            bool aResult = false;
            // This loop reads the always-empty extract list, so the result depends only on supply
            // motors. Any one linked motor makes it true, and the loop does not stop early.
            foreach (IMoteur_Ventil_Specifique_Repris aMoteurRepris in Ventil_Specifique_Repris_Collection)
            {
                if (aMoteurRepris.IsRelieClim == true)
                {
                    aResult = true;
                }
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aMoteurSouff in Ventil_Specifique_Soufflage_Collection)
            {
                if (aMoteurSouff.IsRelieClim == true)
                {
                    aResult = true;
                }
            }
            return aResult;
        }

        public override void Init()
        {
            // Same setup order as the extract unit: first Calcul_Rafnoc, then each motor's volumic
            // flows and then its mass flows.
            Calcul_Rafnoc();
            foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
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
            // The dispatcher, built on the fan, runs the step first and then reports the
            // consumption from that state.
            m_Dispatcheur_Soufflage.Run_System();
            return m_Dispatcheur_Soufflage.Calcul_Conso_System();
        }

        public override double T_air_in_Prev_Comp()
        {
            return 0;
        }

        public override double T_air_out()
        {
            // Returns the fresh-air temperature as set by the latest Run_System.
            return m_T_AN;
        }

        public override double W_air_out()
        {
            // Humidity is passed through as Climat.Wesite, since no step in this unit changes it.
            return Climat.Wesite.Valeur;
        }

        public override void Run_System()
        {
            // Reads outdoor air, or the climatic well outlet when one is set.
            m_T_AN = Calcul_T_AN();
            if (m_Puits_Hydraulique != null)
            {
                // The blend applies only when a hydraulic well exists and its Q_PH is positive.
                // Otherwise m_T_AN keeps the value from the delegate.
                if (m_Puits_Hydraulique.Q_PH > 0)
                {
                    if (Aut_Ch == 1)
                    {
                        // The temperature moves a fraction E toward the water outlet. Example: air
                        // at 0, water at 10 and E 0.65 give 0 + 0.65 × 10 = 6.5. The cooling
                        // branch uses E_batt_fr the same way.
                        m_T_AN = m_T_AN + E_batt_ch * (m_Puits_Hydraulique.Theta_eau_out_PH - m_T_AN);
                    }
                    else
                    {
                        m_T_AN = m_T_AN + E_batt_fr * (m_Puits_Hydraulique.Theta_eau_out_PH - m_T_AN);
                    }
                }
            }
            // When i_rafnoc_active is 1, the single value m_Pvent_rafnoc_souf replaces the
            // per-step C_vent entry.
            if (i_rafnoc_active == 1)
            {
                m_Ventilateur_Soufflage.C_vent = m_Pvent_rafnoc_souf;
            }
            else
            {
                m_Ventilateur_Soufflage.C_vent = m_C_vent[Cadenceur.T_Simul.Valeur];
            }
            if (m_Puits_Hydraulique != null)
            {
                // Adds this unit's share of the well's electrical power in proportion to its
                // fresh-air flow. Example: W_PH_elec 100, Qm_air_neuf 0.5 and a total of 2 add 25.
                // Qm_air_neuf is whatever Get_Qm_air_neuf_horaire_Puits last set.
                m_Ventilateur_Soufflage.C_vent += m_Puits_Hydraulique.W_PH_elec * Qm_air_neuf / m_Puits_Hydraulique.qm_air_neuf_total;
            }
            m_Dispatcheur_Soufflage.b = B2nd;
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        public override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            if (m_Puits_Climatique != null)
            {
                // In synchronized mode the unit's flag follows the climatic well's flag.
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    m_i_rafnoc_active = m_Puits_Climatique.is_survent_Puits_active;
                }
            }

            // This check comes after the climatic one, so when both wells exist the hydraulic
            // well's flag wins.
            if (m_Puits_Hydraulique != null)
            {
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    m_i_rafnoc_active = m_Puits_Hydraulique.is_survent_Puits_active;
                }
            }
            // Every supply motor then receives the unit's flag.
            foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                aMoteur.I_rafnoc_active = i_rafnoc_active;
            }
        }

        private double Calcul_T_Puits_Climatique()
        {
            return m_Puits_Climatique.T_air_out;
        }

        private double Calcul_T_Exterieure()
        {
            return Climat.Theta_ext.Valeur;
        }

        private void InitPuitsHydraulique()
        {
            Calcul_Qm_AN_occ();
            // For a user-entered efficiency, the coil outlet is computed from Pch and Pfr at fixed
            // entry temperatures of -10 and 30, over a fixed 20-degree spread.
            if (Type_eff_echangeur == RT_Type_Efficacite_Echangeur.Valeur_Saisie_Par_Utilisateur)
            {
                // Example: Pch 2 and Qm_AN_occ_hiv 0.2 give -10 + 2000 / 200.8 ≈ -0.04. A winter
                // flow of 0 divides by zero here.
                Theta_air_out_batt_ch = -10 + Pch * 1000 / (1004 * Qm_AN_occ_hiv);
                // Continuing the example: (-0.04 + 10) / 20 ≈ 0.498.
                E_batt_ch = (Theta_air_out_batt_ch - -10) / 20;

                // Example: Pfr 1 and Qm_AN_occ_ete 0.2 give 30 - 1000 / 200.8 ≈ 25.02, and then
                // E_batt_fr ≈ 0.249.
                Theta_air_out_batt_fr = 30 - Pfr * 1000 / (1004 * Qm_AN_occ_ete);
                E_batt_fr = (30 - Theta_air_out_batt_fr) / 20;
            }
            else if (Type_eff_echangeur == RT_Type_Efficacite_Echangeur.Valeur_Par_Defaut)
            {
                // Default mode uses 0.65 for both directions, whatever the powers.
                E_batt_ch = 0.65;
                E_batt_fr = 0.65;
            }
            else
            {
                // Any other efficiency type stops the setup with an exception.
                throw new Exception("Type_eff_echangeur_S doit être 0 ou 1 ! Valeur ici : " + Type_eff_echangeur);
            }
        }

        private void Calcul_Qm_AN_occ()
        {
            Qm_AN_occ_hiv = 0;
            Qm_AN_occ_ete = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in Ventil_Specifique_Soufflage_Collection)
            {
                // The winter flow always uses the occupied base flow, scaled by 1.22.
                Qm_AN_occ_hiv = Qm_AN_occ_hiv + 1.22 * aMoteur.Qv_souf_dep_occ;
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    // Synchronized mode takes the flow that includes rafnoc. The as cast gives
                    // null for other motor types, so such a motor throws here.
                    Qm_AN_occ_ete = Qm_AN_occ_ete + 1.22 * (aMoteur as COMETH_Ventil_Specifique_Souffle).Qv_souf_cond_avec_rafnoc;
                }
                else
                {
                    Qm_AN_occ_ete = Qm_AN_occ_ete + 1.22 * aMoteur.Qv_souf_dep_occ;
                }
            }

            if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
            {
                // In synchronized mode the summer flow may not be below the winter flow. When it
                // is, the run stops with a SimulationException.
                if (Qm_AN_occ_ete < Qm_AN_occ_hiv)
                {
                    throw new SimulationException("Centrale de ventilation simple flux (index: " + Index.ToString() + "): la centrale possède une fonction de surventilation d'été synchronisée au fonctionnement d'un puits hydraulique. Or, les débits de surventilation des bouches-conduits de cette centrale sont nuls ou inférieurs aux débits de ventilation de base. Corriger la saisie de ces débits.");
                }
            }
        }

        public void Get_Qm_air_neuf_horaire_Puits()
        {
            // The sum starts at 1e-6, so Qm_air_neuf is never exactly zero, even with no motors.
            Qm_air_neuf = 0.000001;
            // When heating is allowed or the mode is synchronized, every motor's current flow
            // counts.
            if (Aut_Ch > 0 || Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
            {
                foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in Ventil_Specifique_Soufflage_Collection)
                {
                    Qm_air_neuf = Qm_air_neuf + aMoteur.Qv_souf_cond * 1.22;
                }
            }
            else
            {
                foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in Ventil_Specifique_Soufflage_Collection)
                {
                    // Only COMETH_Ventil_Specifique_Souffle motors count in this branch; motors of
                    // other types add nothing.
                    if (aMoteur is COMETH_Ventil_Specifique_Souffle)
                    {
                        // Each motor counts the larger of its current flow and its rafnoc flow.
                        // Example: 0.1 and 0.3 give 0.3 × 1.22 = 0.366.
                        Qm_air_neuf = Qm_air_neuf + Math.Max(aMoteur.Qv_souf_cond, (aMoteur as COMETH_Ventil_Specifique_Souffle).Qv_souf_cond_avec_rafnoc) * 1.22;
                    }
                }
            }
        }

        #endregion
        #region Methodes_Deuxieme_Partie

        public override float[] Ivent { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public override double Qm_Air_Extrait => 0;

        public override double Q_Chaud_Antigel => throw new NotImplementedException();

        public override double Q_Chaud_Humidificateur => throw new NotImplementedException();

        public override double Q_Chaud_Prechaud => throw new NotImplementedException();

        public override double Cef_ven_souf_recalc_annuel { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public override double Q_recup_echangeur_ventil_recalc_annuel { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }

        public void Set_Data_OnEndHourExtra(object sender, EventArgs e)
        {
            int cStep = Cadenceur.T_Simul.Valeur;
            // When the unit was built without an output object, nothing is recorded and H_vent
            // stays as it was.
            if (m_Data_Ventilation_Mecanique_sortie != null)
            {
                // The slot is cleared only when there are motors. With an empty list the slot
                // keeps its earlier value.
                if (m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection.Count > 0)
                {
                    m_Data_Ventilation_Mecanique_sortie.q_spec_souffle[cStep] = 0;
                }

                foreach (IMoteur_Ventil_Specifique_Souffle aMoteur in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                {
                    // Flows are converted to per-hour values by × 3600 and summed over all supply
                    // motors.
                    m_Data_Ventilation_Mecanique_sortie.q_spec_souffle[cStep] += aMoteur.Qv_souf * 3600;
                }
                m_Data_Ventilation_Mecanique_sortie.T_air_souffle[cStep] = m_Ventilateur_Soufflage.T_air_out();
                m_Data_Ventilation_Mecanique_sortie.Omega_air_souffle[cStep] = m_Ventilateur_Soufflage.W_air_out();
                if (m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection.Count > 0)
                {
                    // Density comes from the first motor only, and is skipped when there are no
                    // motors.
                    m_Data_Ventilation_Mecanique_sortie.Rho_air_souffle[cStep] = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Rho_Souff;
                }
                m_Data_Ventilation_Mecanique_sortie.O_T_ext[cStep] = Climat.Theta_ext.Valeur;
                m_Data_Ventilation_Mecanique_sortie.T_AN[cStep] = m_T_AN;
                m_Data_Ventilation_Mecanique_sortie.T_souf_1[cStep] = m_Ventilateur_Soufflage.T_souf1;
                m_Data_Ventilation_Mecanique_sortie.T_souf_2[cStep] = m_Ventilateur_Soufflage.T_souf1;
                m_Data_Ventilation_Mecanique_sortie.C_Vent[cStep] = m_Ventilateur_Soufflage.C_vent;
                if (m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection.Count > 0)
                {
                    // H_vent is refreshed only here, at hour end, and only from the first motor.
                    // Example: 0.05 gives 0.05 × 1006 = 50.3.
                    m_H_vent = Math.Abs(m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Qv_souf_cond) * 1006 * 1;
                }
            }
        }

        public override double H_vent
        {
            get => m_H_vent;
            // Writes are ignored, and the value changes only in the end-of-hour handler.
            set
            {
            }
        }
        #endregion
    }
}
