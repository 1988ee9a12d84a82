/*
 * Simulates a ventilation unit with separate supply and extract streams by linking an extract fan,
 * a heat exchanger, an optional Humidificateur_Ete, a supply fan and a supply dispatcher into one
 * chain, each component handed the one built before it. The constructor picks the exchanger model
 * and its matching data-loading routine from the input description, copies the input values, then
 * passes the humidifier settings on. Run_System sums the mass flows and on/off states of the
 * extract and supply units. It then feeds the exchanger its fresh-air temperature (outdoor air, or
 * the outlet of an attached Puits_Climatique, corrected by an attached Puits_Hydraulique) and sets
 * the fan powers. Get_Conso runs the dispatcher to obtain consumption per item. The unit lists are
 * shared by reference between components, so a unit added to a list is seen by every component
 * holding it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using COMETH.Moteur.Ven.Puits_Hydraulique;
using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    /// <summary>
    /// Holds the component chain and the per-step aggregates: components are fixed in the
    /// constructor, while flows, state and mean temperature are rebuilt by Run_System.
    /// </summary>
    class COMETH_VMC_Double_Flux : COMETH_Ventilation_Mecanique
    {
        protected COMETH_Ventilateur_Extraction m_Ventilateur_Extraction;
        protected COMETH_Ventilateur_Soufflage m_Ventilateur_Soufflage = null;
        /// <summary>
        /// The concrete type depends on the input's Type_Echangeur and Is_ByPass; casts to
        /// I_COMETH_Echangeur_Detaille or I_COMETH_Echangeur_ByPass elsewhere rely on that choice.
        /// </summary>
        private I_COMETH_Echangeur m_Echangeur = null;
        /// <summary>
        /// Created in the constructor whatever the humidification type; with none it stays out of
        /// the chain but still receives T_air_int_moy on every Run_System.
        /// </summary>
        private COMETH_Humidificateur_Ete m_Humidificateur_Ete = null;
        private COMETH_Dispatcheur_Soufflage m_Dispatcheur_Soufflage = null;
        private COMETH_Puits_Climatique m_Puits_Climatique;
        private int m_Id_Puits_Climatique = 0;
        private int m_Id_Puits_Hydraulique = 0;
        private COMETH_Puits_Hydraulique m_Puits_Hydraulique;
        /// <summary>
        /// Read by InitPuitsHydraulique: Detaillee selects the detailed well routine, and any other
        /// value, including the default, selects the simplified one.
        /// </summary>
        private RT_Detail_Echangeur_PH m_Detail_Echangeur_PH = 0;
        private double m_Efficacite_PH;
        private double m_UA_echPH;

        /// <summary>
        /// Capacity rates rebuilt on every hydraulic well step by Calcul_C_air and Calcul_C_eau,
        /// then copied to the well for its own outputs.
        /// </summary>
        private double m_C_air_neuf;
        private double m_C_eau_PH;

        /// <summary>
        /// Two power values per fan: index 0 from the Pventinocc input, index 1 from Pventocc,
        /// selected by m_Ven_State.
        /// </summary>
        protected double[] m_Pvent_tab_rep = new double[2];
        protected double[] m_Pvent_tab_souf = new double[2];
        /// <summary>
        /// Sum of all unit states collapsed to 0 or 1 by Run_System, so it is a valid index into
        /// the two power tables.
        /// </summary>
        protected int m_Ven_State;
        /// <summary>
        /// Sums of density times conditioned volume flow over extract and supply units, reset to
        /// zero at the start of each Run_System.
        /// </summary>
        protected double m_Qm_Air_Repris = 0;
        protected double m_Qm_Air_Neuf = 0;
        /// <summary>
        /// Mass-flow-weighted indoor temperature cached by Calcul_T_Air_Moy at the end of
        /// Run_System.
        /// </summary>
        protected double m_T_air_int_moy = 0;
        protected E_Type_Humidification_Ete m_Type_Humidification_Ete = E_Type_Humidification_Ete.Aucun_Humidificateur_Ete;
        protected double m_Theta_i_base = 0;
        protected double m_Delta_Theta_i_1 = 0;
        protected double m_Delta_Theta_i_2 = 0;
        protected double m_Rendement_Humidificateur_Ete = 0;

        private delegate double D_Gestion_T_Puits_Climatique();
        /// <summary>
        /// Outdoor temperature by default; the Puits_Climatique setter switches it to the well
        /// outlet.
        /// </summary>
        private D_Gestion_T_Puits_Climatique Calcul_T_AN;

        private delegate void D_Calcul_T_Puits_Hydraulique();
        /// <summary>
        /// Unset until the Puits_Hydraulique setter runs; the Set_Data routines call it only when a
        /// well is attached, and that setter assigns the delegate first.
        /// </summary>
        private D_Calcul_T_Puits_Hydraulique Calcul_T_Puits_Hydraulique;

        private delegate void D_Load_Echangeur_Data();
        /// <summary>
        /// Paired with the exchanger model in the constructor; the detailed routine casts the
        /// exchanger to I_COMETH_Echangeur_Detaille, so the two choices must stay in step.
        /// </summary>
        private D_Load_Echangeur_Data Set_Echangeur_Data;

        public COMETH_VMC_Double_Flux(NORBEMEX_VMC_Double_Flux aVMC_Double_Flux, COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventil)
            : base(aData_Sortie_Ventil)
        {
            this.Calcul_T_AN = new D_Gestion_T_Puits_Climatique(this.Calcul_T_Exterieure);

            this.m_Ventilateur_Extraction = new COMETH_Ventilateur_Extraction();
            // Each Set_System call links a component to the one before it, so the chain runs from
            // this object through the extract fan and exchanger to the supply fan and dispatcher.
            this.m_Ventilateur_Extraction.Set_System(this);

            // No exchanger is modelled as a simple exchanger with zero effectiveness, so the chain
            // needs no special case.
            if (aVMC_Double_Flux.Type_Echangeur == RT_Type_Echangeur_Ventilation.Aucun)
            {
                this.Set_Echangeur_Data = this.Set_Data_Echangeur_Ven_Equilibree;
                this.m_Echangeur = new COMETH_Echangeur_Simple();
                this.m_Echangeur.Epsilon = 0.0;
            }
            else if (aVMC_Double_Flux.Type_Echangeur == RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Simplifie)
            {
                this.Set_Echangeur_Data = this.Set_Data_Echangeur_Ven_Equilibree;
                // Simplified models take Epsilon straight from the input; the bypass variant also
                // receives its thresholds in Copy.
                if (aVMC_Double_Flux.Is_ByPass)
                {
                    this.m_Echangeur = new COMETH_Echangeur_ByPass();
                }
                else
                {
                    this.m_Echangeur = new COMETH_Echangeur_Simple();
                }
                this.m_Echangeur.Epsilon = aVMC_Double_Flux.Epsilon;
            }
            else //Detaillé
            {
                // Detailed models get their effectiveness routine by flow arrangement and their UA
                // below; an unrecognised arrangement stops construction with a
                // SimulationException.
                this.Set_Echangeur_Data = this.Set_Data_Echangeur_Ven_Detaille;
                if (aVMC_Double_Flux.Is_ByPass)
                {
                    this.m_Echangeur = new COMETH_Echangeur_Detaille_ByPass();

                    if (aVMC_Double_Flux.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant)
                    {
                        ((COMETH_Echangeur_Detaille_ByPass)this.m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)this.m_Echangeur).Calcul_Epsilon_Echangeur_Contre_Courant;
                    }
                    else if (aVMC_Double_Flux.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles)
                    {
                        ((COMETH_Echangeur_Detaille_ByPass)this.m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)this.m_Echangeur).Calcul_Epsilon_Echangeur_Courant_Parallele;
                    }
                    else if (aVMC_Double_Flux.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses)
                    {
                        ((COMETH_Echangeur_Detaille_ByPass)this.m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)this.m_Echangeur).Calcul_Epsilon_Echangeur_Courant_Croise;
                    }
                    else
                    {
                        throw new COMETH.SimulationException("Le type d'échangeur détaillé n'est pas reconnu");
                    }
                }
                else
                {
                    this.m_Echangeur = new COMETH_Echangeur_Detaille();

                    if (aVMC_Double_Flux.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant)
                    {
                        ((COMETH_Echangeur_Detaille)this.m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)this.m_Echangeur).Calcul_Epsilon_Echangeur_Contre_Courant;
                    }
                    else if (aVMC_Double_Flux.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles)
                    {
                        ((COMETH_Echangeur_Detaille)this.m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)this.m_Echangeur).Calcul_Epsilon_Echangeur_Courant_Parallele;
                    }
                    else if (aVMC_Double_Flux.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses)
                    {
                        ((COMETH_Echangeur_Detaille)this.m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)this.m_Echangeur).Calcul_Epsilon_Echangeur_Courant_Croise;
                    }
                    else
                    {
                        throw new COMETH.SimulationException("Le type d'échangeur détaillé n'est pas reconnu");
                    }
                }
                ((I_COMETH_Echangeur_Detaille)m_Echangeur).UA = aVMC_Double_Flux.UA;
            }

            ((COMETH_System_Ventilation_Mecanique)this.m_Echangeur).Set_System(this.m_Ventilateur_Extraction);

            // First linked to the exchanger; a direct humidifier re-links it below.
            this.m_Ventilateur_Soufflage = new COMETH_Ventilateur_Soufflage();
            this.m_Ventilateur_Soufflage.Set_System((COMETH_Base_Ventilation_Mecanique)m_Echangeur);

            this.m_Dispatcheur_Soufflage = new COMETH_Dispatcheur_Soufflage();
            this.m_Dispatcheur_Soufflage.Set_System(this.m_Ventilateur_Soufflage);

            this.m_Humidificateur_Ete = new COMETH_Humidificateur_Ete();
            // Direct humidification inserts the humidifier between exchanger and supply fan,
            // indirect between extract fan and exchanger; with neither, the humidifier is not
            // linked.
            if (aVMC_Double_Flux.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct)
            {
                this.m_Humidificateur_Ete.Set_System((COMETH_Base_Ventilation_Mecanique)this.m_Echangeur);
                this.m_Ventilateur_Soufflage.Set_System(m_Humidificateur_Ete);
            }
            else if (aVMC_Double_Flux.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect)
            {
                ((COMETH_System_Ventilation_Mecanique)this.m_Echangeur).Set_System(this.m_Humidificateur_Ete);
                this.m_Humidificateur_Ete.Set_System(m_Ventilateur_Extraction);
            }

            // One list instance is shared by the supply fan, dispatcher and humidifier.
            this.m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
            this.m_Dispatcheur_Soufflage.Ventil_Specifique_Soufflage_Collection = this.m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            this.m_Humidificateur_Ete.Ventil_Specifique_Soufflage_Collection = this.m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;

            // Must exist before Copy, which hands this list to a bypass exchanger.
            this.m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();

            // Copy fills the humidifier setting fields, so the transfer below has to come after
            // it.
            this.Copy(aVMC_Double_Flux);

            if (this.m_Humidificateur_Ete != null)
            {
                this.m_Humidificateur_Ete.Type_Humidification_Ete = this.m_Type_Humidification_Ete;
                this.m_Humidificateur_Ete.Theta_i_base = this.m_Theta_i_base;
                this.m_Humidificateur_Ete.Delta_Theta_i_1 = this.m_Delta_Theta_i_1;
                this.m_Humidificateur_Ete.Delta_Theta_i_2 = this.m_Delta_Theta_i_2;
                this.m_Humidificateur_Ete.Rendement_Humidificateur_Ete = this.m_Rendement_Humidificateur_Ete;
            }
            // B2nd starts at 1.0; Run_System passes its current value to the extract fan and
            // dispatcher.
            this.m_b = 1.0;
            this.m_Data_Ventilation_Mecanique_sortie = aData_Sortie_Ventil;
        }

        /// <summary>
        /// The finalizer only drops references, including the unit lists held by the two fans.
        /// </summary>
        ~COMETH_VMC_Double_Flux()
        {
            m_Pvent_tab_rep = null;
            m_Pvent_tab_souf = null;
            if (m_Ventilateur_Soufflage != null)
            {
                m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = null;
            }
            if (m_Ventilateur_Extraction != null)
            {
                m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = null;
            }
            m_Ventilateur_Extraction = null;
            m_Ventilateur_Soufflage = null;
            m_Echangeur = null;
            m_Humidificateur_Ete = null;
            m_Dispatcheur_Soufflage = null;
            Calcul_T_AN = null;
            Set_Echangeur_Data = null;
            m_Data_Ventilation_Mecanique_sortie = null;
        }

        public override int Id_Et
        {
            get { return this.m_Id_Et; }
            set { this.m_Id_Et = value; }
        }

        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        /// <summary>
        /// Setting it makes every later step read the fresh-air temperature from the well outlet;
        /// the delegate switches whatever value is assigned.
        /// </summary>
        public COMETH_Puits_Climatique Puits_Climatique
        {
            get { return this.m_Puits_Climatique; }
            set
            {
                this.Calcul_T_AN = this.Calcul_T_Puits_Climatique;
                this.m_Puits_Climatique = value;
            }
        }

        public int Id_Puits_Climatique
        {
            get { return this.m_Id_Puits_Climatique; }
            set { this.m_Id_Puits_Climatique = value; }
        }

        public int Id_Puits_Hydraulique
        {
            get { return this.m_Id_Puits_Hydraulique; }
            set { this.m_Id_Puits_Hydraulique = value; }
        }

        /// <summary>
        /// The setter chooses the well routine from m_Detail_Echangeur_PH, which Copy already set
        /// during construction.
        /// </summary>
        public COMETH_Puits_Hydraulique Puits_Hydraulique
        {
            get { return this.m_Puits_Hydraulique; }
            set
            {
                InitPuitsHydraulique();
                this.m_Puits_Hydraulique = value;
            }
        }

        /// <summary>
        /// Recomputed on each read. Example: units at 20° and 24°, both at density 1.2, with flows
        /// 0.1 and 0.3 give (2.4 + 8.64) / 0.48 = 23.0. An empty list or zero total flow gives 0/0,
        /// which is NaN.
        /// </summary>
        public override double T_air_int_moy
        {
            get
            {
                double Numerateur = 0;
                double Denominateur = 0;

                foreach (IMoteur_Ventil_Specifique_Repris aVentilateur in this.m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    Numerateur += aVentilateur.Temp_Int * aVentilateur.Rho_Int * aVentilateur.Qv_rep_cond;
                    Denominateur += aVentilateur.Rho_Int * aVentilateur.Qv_rep_cond;
                }
                return (Numerateur / Denominateur);
            }
        }

        public override double B2nd
        {
            get { return m_b; }
            set
            {
                this.m_b = value;
            }
        }

        /// <summary>
        /// Replacing the list here does not update a bypass exchanger that received the previous
        /// list in Copy.
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get { return m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection; }
            set
            {
                m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = value;
            }
        }

        /// <summary>
        /// Replacing the list here updates only the supply fan; the dispatcher and humidifier keep
        /// the list assigned in the constructor.
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get { return m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection; }
            set
            {
                m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = value;
            }
        }

        public override double T_melange { get { return 0; } }

        /// <summary>
        /// 1 as soon as any extract unit has a nonzero Aut_Ch_Int; 0 when none does or the list is
        /// empty.
        /// </summary>
        public override int Aut_Ch
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentilateur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    if (aVentilateur.Aut_Ch_Int != 0)
                    {
                        return 1;
                    }
                } return 0;
            }
        }

        /// <summary>
        /// Same rule as Aut_Ch, applied to Aut_Fr_Int.
        /// </summary>
        public override int Aut_Fr
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentilateur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    if (aVentilateur.Aut_Fr_Int != 0)
                    {
                        return 1;
                    }
                }
                return 0;
            }
        }

        /// <summary>
        /// Largest Theta_op_h_1 over extract units, seeded from the first; an empty list makes the
        /// [0] index throw.
        /// </summary>
        public override double Theta_op_act
        {
            get
            {
                double Theta_Act = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aVentilateur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    Theta_Act = Math.Max(aVentilateur.Theta_op_h_1, Theta_Act);
                }
                return Theta_Act;
            }
        }

        /// <summary>
        /// Smallest Theta_op_h_1 over the same units, with the same seed and empty-list behaviour.
        /// </summary>
        public override double Theta_op_desact
        {
            get
            {
                double Theta_Desact = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aVentilateur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    Theta_Desact = Math.Min(aVentilateur.Theta_op_h_1, Theta_Desact);
                }
                return Theta_Desact;
            }
        }

        /// <summary>
        /// 1 only when every extract unit has Aut_Fr_Int_pro true; an empty list gives 1.
        /// </summary>
        public override int Aut_Fr_pro
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentilateur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    if (aVentilateur.Aut_Fr_Int_pro == false)
                    {
                        return 0;
                    }
                }
                return 1;
            }
        }

        /// <summary>
        /// This unit reports no heating, cooling, antifreeze, humidifier or preheating energy.
        /// </summary>
        public override double Q_Chaud { get { return 0; } }
        public override double Q_Froid { get { return 0; } }
        public override double Q_Chaud_Antigel { get { return 0; } }
        public override double Q_Chaud_Humidificateur { get { return 0; } }
        public override double Q_Chaud_Prechaud { get { return 0; } }
        public override double T_Extrait { get { return this.m_Echangeur.T_Air_Extrait; } }

        public double Epsilon { get { return this.m_Echangeur.Epsilon; } }

        /// <summary>
        /// Value from the last Run_System, zero before the first one.
        /// </summary>
        public override double Qm_Air_Extrait
        {
            get { return this.m_Qm_Air_Repris; }
        }

        public override double H_vent
        {
            get { throw new NotImplementedException(); }
        }

        public override int[] Ivent
        {
            get { throw new NotImplementedException(); }
            set { throw new NotImplementedException(); }
        }
        /// <summary>
        /// Pass-through reads from the humidifier, which exists even when no humidification is
        /// configured.
        /// </summary>
        public override double Humidificateur_Ete_Utilisation_h { get { return this.m_Humidificateur_Ete.Utilisation_h; } }
        public override double Humidificateur_Ete_w_Out { get { return this.m_Humidificateur_Ete.w_Out; } }
        public override double Humidificateur_Ete_w_In { get { return this.m_Humidificateur_Ete.w_In; } }
        public override double Humidificateur_Ete_Temperature_Out { get { return this.m_Humidificateur_Ete.Temperature_Out; } }
        public override double Humidificateur_Ete_Temperature_In { get { return this.m_Humidificateur_Ete.Temperature_In; } }
        public override double Humidificateur_Ete_Temperature_h_1 { get { return this.m_Humidificateur_Ete.Temperature_h_2; } }

        /// <summary>
        /// Bypass thresholds and the shared extract list go to the exchanger only when it
        /// implements I_COMETH_Echangeur_ByPass; the base Copy runs last.
        /// </summary>
        public void Copy(NORBEMEX_VMC_Double_Flux aVMC_Double_Flux)
        {
            this.Index = aVMC_Double_Flux.Index;
            this.m_Id_Et = aVMC_Double_Flux.Id_Et;
            if (this.m_Echangeur is I_COMETH_Echangeur_ByPass)
            {
                ((I_COMETH_Echangeur_ByPass)this.m_Echangeur).T_ext_bp_ete = aVMC_Double_Flux.T_ext_bp_ete;
                ((I_COMETH_Echangeur_ByPass)this.m_Echangeur).T_ext_bp_hiver = aVMC_Double_Flux.T_ext_bp_hiver;
                ((I_COMETH_Echangeur_ByPass)this.m_Echangeur).T_int_bp_ete = aVMC_Double_Flux.T_int_bp_ete;
                ((I_COMETH_Echangeur_ByPass)this.m_Echangeur).T_int_bp_hiver = aVMC_Double_Flux.T_int_bp_hiver;
                ((I_COMETH_Echangeur_ByPass)this.m_Echangeur).Ventil_Specifique_Repris_Collection = this.m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection;
            }
            this.m_Id_Puits_Climatique = aVMC_Double_Flux.Id_Puits_Climatique;
            this.m_Id_Puits_Hydraulique = aVMC_Double_Flux.Id_Puits_Hydraulique;
            this.m_Detail_Echangeur_PH = aVMC_Double_Flux.Detail_Echangeur_PH;
            this.m_Efficacite_PH = aVMC_Double_Flux.Efficacite_PH;
            this.m_UA_echPH = aVMC_Double_Flux.UA_echPH;
            this.m_Type_Humidification_Ete = aVMC_Double_Flux.Type_Humidification_Ete;
            this.m_Theta_i_base = aVMC_Double_Flux.Theta_i_base;
            this.m_Delta_Theta_i_1 = aVMC_Double_Flux.Delta_Theta_i_1;
            this.m_Delta_Theta_i_2 = aVMC_Double_Flux.Delta_Theta_i_2;
            this.m_Rendement_Humidificateur_Ete = aVMC_Double_Flux.Rendement_Humidificateur_Ete;
            // Index 0 takes the Pventinocc value and index 1 the Pventocc value, matching the 0/1
            // state used by Run_System.
            this.m_Pvent_tab_rep[0] = aVMC_Double_Flux.Pventinocc_rep;
            this.m_Pvent_tab_rep[1] = aVMC_Double_Flux.Pventocc_rep;
            this.m_Pvent_tab_souf[0] = aVMC_Double_Flux.Pventinocc_souf;
            this.m_Pvent_tab_souf[1] = aVMC_Double_Flux.Pventocc_souf;
            base.Copy(aVMC_Double_Flux);
        }

        /// <summary>
        /// Scans both lists fully without stopping early; true if any extract or supply unit has
        /// IsRelieClim set, false for empty lists.
        /// </summary>
        public bool Check_IsRelieClim()
        {
            bool Result = false;
            foreach (IMoteur_Ventil_Specifique_Repris aRepris in Ventil_Specifique_Repris_Collection)
            {
                if (aRepris.IsRelieClim == true)
                {
                    Result = true;
                }
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aSouffle in Ventil_Specifique_Soufflage_Collection)
            {
                if (aSouffle.IsRelieClim == true)
                {
                    Result = true;
                }
            }
            return Result;
        }

        public void Check_Autorisation_Humidificateur_Ete()
        {
            // Uses the type copied to the humidifier in the constructor, so any type other than
            // Aucun_Humidificateur_Ete together with a linked unit throws.
            if (this.Check_IsRelieClim() && this.m_Humidificateur_Ete.Type_Humidification_Ete != E_Type_Humidification_Ete.Aucun_Humidificateur_Ete)
            {
                throw new COMETH.SimulationException("La ventilation contient un humidificateur d'été qui ne peut pas être relié à un groupe climatisé");
            }
        }

        /// <summary>
        /// The base Calcul_Rafnoc runs first, then each unit computes its volume flows and then its
        /// mass flows, in that order.
        /// </summary>
        public override void Init()
        {
            this.Calcul_Rafnoc();

            foreach (IMoteur_Ventil_Specifique_Repris aRepris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                aRepris.Calcul_Debits_Volumiques();
                aRepris.Calcul_Massique_Specifique();
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aSouffle in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                aSouffle.Calcul_Debits_Volumiques();
                aSouffle.Calcul_Massique_Specifique();
            }
        }

        public override void Run()
        {
            Dispatch_Conso();
        }

        /// <summary>
        /// Runs the dispatcher, the last component of the chain, and returns its consumption per
        /// item.
        /// </summary>
        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            this.m_Dispatcheur_Soufflage.Run_System();
            Dictionary<RT_Poste_Conso_Ventil, double> Conso_VMC = this.m_Dispatcheur_Soufflage.Calcul_Conso_System();
            return Conso_VMC;
        }

        public override double T_air_in_Prev_Comp()
        {
            return (0.0);
        }

        public override double T_air_out()
        {
            return (0.0);
        }

        public override double W_air_out()
        {
            return (0.0);
        }

        /// <summary>
        /// The flow sums and state must be ready before Set_Echangeur_Data, which turns them into
        /// capacity rates for a detailed exchanger; the cached mean temperature is refreshed last
        /// for the humidifier.
        /// </summary>
        public override void Run_System()
        {
            this.m_Qm_Air_Repris = 0.0;
            this.m_Qm_Air_Neuf = 0.0;
            this.m_Ven_State = 0;
            foreach (IMoteur_Ventil_Specifique_Repris aRepris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                this.m_Qm_Air_Repris += aRepris.Rho_Int * aRepris.Qv_rep_cond;
                this.m_Ven_State += aRepris.Ven_State;
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aSouffle in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                this.m_Qm_Air_Neuf += aSouffle.Rho_Souff * aSouffle.Qv_souf_cond;
                this.m_Ven_State += aSouffle.Ven_State;
            }
            // Example: two extract units in state 1 and one supply unit in state 0 sum to 2, which
            // becomes 1 and selects the Pventocc powers; any nonzero sum gives 1.
            if (this.m_Ven_State != 0)
            {
                this.m_Ven_State = 1;
            }

            this.Set_Echangeur_Data();

            // While rafnoc is active its powers replace the tabulated ones for both fans.
            if (this.m_i_rafnoc_active == 1)
            {
                this.m_Ventilateur_Extraction.C_vent = this.m_Pvent_rafnoc_rep;
                this.m_Ventilateur_Soufflage.C_vent = this.m_Pvent_rafnoc_souf;
            }
            else
            {
                this.m_Ventilateur_Extraction.C_vent = this.m_Pvent_tab_rep[this.m_Ven_State];
                this.m_Ventilateur_Soufflage.C_vent = this.m_Pvent_tab_souf[this.m_Ven_State];
            }

            // Set on every step, so a change through B2nd reaches the extract fan and dispatcher
            // at the next run.
            this.m_Ventilateur_Extraction.b = this.m_b;
            this.m_Dispatcheur_Soufflage.b = this.m_b;

            this.Calcul_T_Air_Moy();
            this.m_Humidificateur_Ete.T_air_int_moy = this.m_T_air_int_moy;
        }

        /// <summary>
        /// The well step reads and overwrites m_Echangeur.T_AN, so it must follow the Calcul_T_AN
        /// assignment; the well first gets the live mass-weighted indoor temperature.
        /// </summary>
        private void Set_Data_Echangeur_Ven_Equilibree()
        {
            this.m_Echangeur.T_AN = this.Calcul_T_AN();
            if (this.m_Puits_Hydraulique != null)
            {
                this.m_Puits_Hydraulique.Theta_z_h_1 = this.T_air_int_moy;
                this.Calcul_T_Puits_Hydraulique();
            }
        }

        /// <summary>
        /// Same as the balanced routine, then capacity rates of 1006 times each mass flow go to the
        /// exchanger; a fresh-air mass flow of 0.1 gives 100.6.
        /// </summary>
        private void Set_Data_Echangeur_Ven_Detaille()
        {
            this.m_Echangeur.T_AN = this.Calcul_T_AN();
            if (this.m_Puits_Hydraulique != null)
            {
                this.m_Puits_Hydraulique.Theta_z_h_1 = this.T_air_int_moy;
                this.Calcul_T_Puits_Hydraulique();
            }
            ((I_COMETH_Echangeur_Detaille)this.m_Echangeur).C_air_neuf = (1006 * this.m_Qm_Air_Neuf);
            ((I_COMETH_Echangeur_Detaille)this.m_Echangeur).C_air_repris_rejete = (1006 * this.m_Qm_Air_Repris);
        }

        /// <summary>
        /// Same weighting as T_air_int_moy, stored for the humidifier; zero total flow gives NaN.
        /// </summary>
        private void Calcul_T_Air_Moy()
        {
            double Numerateur = 0;
            double Denominateur = 0;

            foreach (IMoteur_Ventil_Specifique_Repris aVentilateur in this.m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                Numerateur += aVentilateur.Temp_Int * aVentilateur.Rho_Int * aVentilateur.Qv_rep_cond;
                Denominateur += aVentilateur.Rho_Int * aVentilateur.Qv_rep_cond;
            }
            this.m_T_air_int_moy = Numerateur / Denominateur;
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        /// <summary>
        /// Pushes the current rafnoc flag to every extract and supply unit.
        /// </summary>
        protected override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            foreach (IMoteur_Ventil_Specifique_Repris aRepris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                aRepris.I_rafnoc_active = i_rafnoc_active;
            foreach (IMoteur_Ventil_Specifique_Souffle aSouff in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                aSouff.I_rafnoc_active = i_rafnoc_active;
        }

        /// <summary>
        /// Installed only by the Puits_Climatique setter, so it runs only after a well has been
        /// assigned.
        /// </summary>
        private double Calcul_T_Puits_Climatique()
        {
            return (this.m_Puits_Climatique.T_air_out);
        }

        private double Calcul_T_Exterieure()
        {
            return Climat.Theta_ext.Valeur;
        }

        private void InitPuitsHydraulique()
        {
            if (this.m_Detail_Echangeur_PH == RT_Detail_Echangeur_PH.Detaillee)
            {
                this.Calcul_T_Puits_Hydraulique = this.Calcul_T_Puits_Hydraulique_Detaille;
            }
            else
            {
                this.Calcul_T_Puits_Hydraulique = this.Calcul_T_Puits_Hydraulique_Simplifie;
            }
        }

        /// <summary>
        /// Sums Qm over supply units, not density times volume flow, then scales: Qm values of 0.05
        /// and 0.03 give 0.08 × 1227.32 ≈ 98.19.
        /// </summary>
        private void Calcul_C_air()
        {
            this.m_C_air_neuf = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle aVentilateur in this.Ventil_Specifique_Soufflage_Collection)
            {
                this.m_C_air_neuf += aVentilateur.Qm;
            }
            this.m_C_air_neuf *= 1227.32;
        }

        /// <summary>
        /// Q_PH of 0.1 gives about 108.36.
        /// </summary>
        private void Calcul_C_eau()
        {
            this.m_C_eau_PH = 1083.6222222222223 * this.m_Puits_Hydraulique.Q_PH;
        }

        private void Calcul_T_Aucun_Puits_Hydraulique()
        {
        }

        /// <summary>
        /// With Q_PH zero, T_AN is unchanged, both stored rates stay 0 and the before and after
        /// temperatures match. Otherwise T_AN moves towards Theta_PH_out by m_Efficacite_PH: T_AN
        /// 0, Theta_PH_out 10 and efficiency 0.6 give 6.
        /// </summary>
        private void Calcul_T_Puits_Hydraulique_Simplifie()
        {
            this.m_Puits_Hydraulique.C_air_neuf = 0;
            this.m_Puits_Hydraulique.C_eau_PH = 0;
            this.m_Puits_Hydraulique.T_AN_avant_PH = this.m_Echangeur.T_AN;
            if (this.m_Puits_Hydraulique.Q_PH != 0)
            {
                // Kept because T_AN is overwritten before the water outlet is computed.
                double aT_AN_avant = this.m_Echangeur.T_AN;
                this.m_Echangeur.T_AN = this.m_Echangeur.T_AN + this.m_Efficacite_PH * (this.m_Puits_Hydraulique.Theta_PH_out - this.m_Echangeur.T_AN);
                this.Calcul_C_air();
                this.Calcul_C_eau();
                // Example: C_air 98.19 and C_eau 200 give b ≈ 0.49, so the water outlet is 10 +
                // 0.6 × (0 − 10) × 0.49 ≈ 7.05.
                double b = Math.Min(this.m_C_air_neuf, this.m_C_eau_PH) / this.m_C_eau_PH;
                // This step uses the inlet fresh-air temperature. b lies in (0, 1] and equals 1
                // when water has the smaller capacity rate.
                this.m_Puits_Hydraulique.Theta_echangeur_out = this.m_Puits_Hydraulique.Theta_PH_out + this.m_Efficacite_PH * (aT_AN_avant - this.m_Puits_Hydraulique.Theta_PH_out) * b;
                this.m_Puits_Hydraulique.C_air_neuf = this.m_C_air_neuf;
                this.m_Puits_Hydraulique.C_eau_PH = this.m_C_eau_PH;
            }
            this.m_Puits_Hydraulique.T_AN_apres_PH = this.m_Echangeur.T_AN;
        }

        /// <summary>
        /// Same bookkeeping as the simplified routine, but the effectiveness comes from m_UA_echPH
        /// through NUT = UA / Cmin and the ratio b = Cmin / Cmax, with one formula when water has
        /// the smaller rate and another otherwise.
        /// </summary>
        private void Calcul_T_Puits_Hydraulique_Detaille()
        {
            this.m_Puits_Hydraulique.C_air_neuf = 0;
            this.m_Puits_Hydraulique.C_eau_PH = 0;
            this.m_Puits_Hydraulique.T_AN_avant_PH = this.m_Echangeur.T_AN;
            if (this.m_Puits_Hydraulique.Q_PH != 0)
            {
                this.Calcul_C_air();
                this.Calcul_C_eau();

                double b = Math.Min(this.m_C_air_neuf, this.m_C_eau_PH) / Math.Max(this.m_C_air_neuf, this.m_C_eau_PH);
                double epsilon_ech;
                double NUT_PH = this.m_UA_echPH / Math.Min(this.m_C_air_neuf, this.m_C_eau_PH);
                // Example: UA 100, C_air 100 and C_eau 200 give Cmin 100, b 0.5 and NUT 1; water
                // is not smaller, so the second formula gives about 0.545.
                if (this.m_C_eau_PH < this.m_C_air_neuf)
                {
                    epsilon_ech = 1.0 / b * (1 - Math.Exp(-b * (1 - Math.Exp(-NUT_PH))));
                }
                else
                {
                    epsilon_ech = 1 - Math.Exp(-1.0 / b * (1.0 - Math.Exp(-NUT_PH * b)));
                }
                double aT_AN_avant = this.m_Echangeur.T_AN;
                // Each change is scaled by Cmin over that stream's own rate: in the example the
                // air takes the full 0.545 and rises from 0 to about 5.45 towards water at 10,
                // while the water outlet falls only to about 7.28.
                this.m_Echangeur.T_AN = this.m_Echangeur.T_AN + epsilon_ech * (this.m_Puits_Hydraulique.Theta_PH_out - this.m_Echangeur.T_AN) * Math.Min(this.m_C_air_neuf, this.m_C_eau_PH) / this.m_C_air_neuf;
                // As in the simplified case, the water outlet is computed from the inlet fresh-air
                // temperature.
                this.m_Puits_Hydraulique.Theta_echangeur_out = this.m_Puits_Hydraulique.Theta_PH_out + epsilon_ech * (aT_AN_avant - this.m_Puits_Hydraulique.Theta_PH_out) * Math.Min(this.m_C_air_neuf, this.m_C_eau_PH) / this.m_C_eau_PH;
                this.m_Puits_Hydraulique.C_air_neuf = this.m_C_air_neuf;
                this.m_Puits_Hydraulique.C_eau_PH = this.m_C_eau_PH;
            }
            this.m_Puits_Hydraulique.T_AN_apres_PH = this.m_Echangeur.T_AN;
        }
    }
}
