/*
 * Models a supply-only mechanical ventilation system. One supply fan and a dispatcher share the
 * list of supply terminals, and the fresh air can pass through an optional climate well and an
 * optional hydraulic well exchanger. In each step, Run_System first obtains the fresh air
 * temperature m_T_AN through a delegate: outdoor air by default, or the climate well outlet once
 * Puits_Climatique is set. If a hydraulic well is attached, it then applies the exchanger model
 * selected by Detail_Echangeur_PH, and finally it passes on the step's fan factor and m_b.
 * Get_Conso runs the dispatcher, and downstream stages read m_T_AN through T_air_out and outdoor
 * humidity through W_air_out.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using RT2012;
using COMETH.Moteur.Ven.Puits_Hydraulique;

using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    internal class COMETH_VMC_Simple_Flux_Insufflation : COMETH_Ventilation_Mecanique
    {
        #region Composition ventil

        protected COMETH_Ventilateur_Soufflage m_Ventilateur_Soufflage;
        private COMETH_Dispatcheur_Soufflage m_Dispatcheur_Soufflage;

        private COMETH_Puits_Climatique m_Puits_Climatique;
        private COMETH_Puits_Hydraulique m_Puits_Hydraulique;
        /// <summary>
        /// Source of the fresh air temperature. It starts as Calcul_T_Exterieure and is switched to
        /// Calcul_T_Puits_Climatique by the Puits_Climatique setter.
        /// </summary>
        private D_Gestion_T_Puits_Climatique Calcul_T_AN;
        private delegate void D_Calcul_T_Puits_Hydraulique();
        /// <summary>
        /// Assigned only by the Puits_Hydraulique setter, through InitPuitsHydraulique.
        /// </summary>
        private D_Calcul_T_Puits_Hydraulique Calcul_T_Puits_Hydraulique;
        #endregion

        #region Variables internes

        /// <summary>
        /// Fresh air temperature for the current step. Run_System sets it from Calcul_T_AN, and the
        /// hydraulic well exchanger may then change it.
        /// </summary>
        private double m_T_AN;

        protected double[] m_C_vent;

        private int m_Id_Puits_Climatique;
        private int m_Id_Puits_Hydraulique;

        private RT_Detail_Echangeur_PH m_Detail_Echangeur_PH;

        private double m_Efficacite_PH;
        private double m_UA_echPH;

        /// <summary>
        /// Air-side and water-side capacity rates, rebuilt by Calcul_C_air and Calcul_C_eau on each
        /// exchanger call when the well flow is non-zero.
        /// </summary>
        private double m_C_air_neuf;
        private double m_C_eau_PH;
        #endregion

        public COMETH_VMC_Simple_Flux_Insufflation(NORBEMEX_VMC_Simple_Flux aVMC_Simple_Flux, COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques.COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique)
            : base(aData_Sortie_Ventilation_Mecanique)
        {
            Calcul_T_AN = new D_Gestion_T_Puits_Climatique(Calcul_T_Exterieure);

            m_Ventilateur_Soufflage = new COMETH_Ventilateur_Soufflage();
            m_Ventilateur_Soufflage.Set_System( this);
            m_Dispatcheur_Soufflage = new COMETH_Dispatcheur_Soufflage();
            m_Dispatcheur_Soufflage.Set_System( m_Ventilateur_Soufflage);

            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
            // The dispatcher and the fan share one list instance, so terminals added through
            // Ventil_Specifique_Soufflage_Collection reach both. Replacing the list through that
            // setter later changes only the fan's reference.
            m_Dispatcheur_Soufflage.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            
            Copy(aVMC_Simple_Flux);
            // Set after Copy, so B2nd is 1 once construction ends.
            m_b = 1;
        }        

        ~COMETH_VMC_Simple_Flux_Insufflation()
        {
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = null;
            m_Ventilateur_Soufflage = null;
            m_Dispatcheur_Soufflage = null;
            Calcul_T_AN = null;
        }

        #region Ventil_Specifique_Soufflage_Collection
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            set
            {
                m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = value;
            }
            get
            {
                return m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            }
        }
        #endregion

        #region Ventil_Specifique_Repris_Collection
        /// <summary>
        /// There is no extract side: the getter returns a new empty list on each call and the
        /// setter ignores its value.
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get
            {
                return new List<IMoteur_Ventil_Specifique_Repris>();
            }
            set
            {

            }
        }
        #endregion

        #region IAppelRT2012 Members

        public override NORBEMEX_Data_Ventilation_Mecanique Data
        {
            get;
            set;
        }

        #endregion

        #region Puits_Climatique
        public COMETH_Puits_Climatique Puits_Climatique
        {
            get
            {
                return m_Puits_Climatique;
            }
            set
            {
                // Any assignment switches the fresh air source to the climate well outlet, which
                // is read in Calcul_T_Puits_Climatique.
                Calcul_T_AN = new D_Gestion_T_Puits_Climatique(Calcul_T_Puits_Climatique);
                m_Puits_Climatique = value;
            }
        }
        #endregion

        #region Puits_Hydraulique
        public COMETH_Puits_Hydraulique Puits_Hydraulique
        {
            get
            {
                return m_Puits_Hydraulique;
            }
            set
            {
                // The model choice depends only on m_Detail_Echangeur_PH, already filled by Copy
                // in the constructor, so calling it before storing the well gives the same result.
                InitPuitsHydraulique();
                m_Puits_Hydraulique = value;
            }
        }
        #endregion        

        #region Mode_Suivi_Debit (B)
        public override double B2nd
        {
            get
            {
                return m_b;
            }
            set
            {
                m_b = value;
            }
        }
        #endregion

        #region Id_Puits_Climatique
        public int Id_Puits_Climatique
        {
            get
            {
                return m_Id_Puits_Climatique;
            }
            set
            {
                m_Id_Puits_Climatique = value;
            }
        }
        #endregion

        #region Id_Puits_Hydraulique
        public int Id_Puits_Hydraulique
        {
            get
            {
                return m_Id_Puits_Hydraulique;
            }
            set
            {
                m_Id_Puits_Hydraulique = value;
            }
        }
        #endregion

        #region Id_Et
        public override int Id_Et
        {
            get
            {
                return m_Id_Et;
            }
            set
            {
                m_Id_Et = value;
            }
        }
        #endregion

        #region C_vent
        public double Cvent
        {
            get
            {
                // Fan factor for the current simulation step, read from the array filled by Copy.
                return m_C_vent[Cadenceur.T_Simul.Valeur];
            }
        }

        public double[] C_vent
        {
            get
            {
                return m_C_vent;
            }
            set
            {
                m_C_vent = value;
            }
        }
        #endregion

        #region T_air_int_moy
        /// <summary>
        /// Uses the same weighting as the extract system, but with supply flows Qv_souf_cond. With
        /// no flow the result is 0/0, which is NaN.
        /// </summary>
        public override double T_air_int_moy
        {
            get
            {
                // Attention, on fait le calcul à chaque fois, car la vitesse de soufflage change
                double aNum = 0;
                double aDen = 0;
                foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Specifique_Soufflage in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                {
                    aNum += (aVentil_Specifique_Soufflage.Temp_Int * aVentil_Specifique_Soufflage.Rho_Int * aVentil_Specifique_Soufflage.Qv_souf_cond);
                    aDen += (aVentil_Specifique_Soufflage.Rho_Int * aVentil_Specifique_Soufflage.Qv_souf_cond);
                }
                return aNum / aDen;
            }
        }
        #endregion

        #region T_melange
        public override double T_melange
        {
            get
            {
                return 0;
            }
        }
        #endregion

        #region Aut_Ch
        public override int Aut_Ch
        {
            get
            {
                // Returns 1 as soon as any supply terminal allows heating, and 0 for an empty
                // list.
                foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Specifique_Soufflage in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                    if (aVentil_Specifique_Soufflage.Aut_Ch_Int != 0) return 1;
                return 0;
            }
        }
        #endregion

        #region Aut_Fr
        public override int Aut_Fr
        {
            get
            {
                // Returns 1 as soon as any supply terminal allows cooling, and 0 for an empty
                // list.
                foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Specifique_Soufflage in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                    if (aVentil_Specifique_Soufflage.Aut_Fr_Int != 0) return 1;
                return 0;
            }
        }
        #endregion

        #region Aut_Fr_pro
        public override int Aut_Fr_pro
        {
            get
            {
                // Every terminal must agree: a single false gives 0, and an empty list gives 1.
                foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Specifique_Soufflage in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                    if (!aVentil_Specifique_Soufflage.Aut_Fr_Int_pro) return 0;
                return 1;
            }
        }
        #endregion

        #region Theta_op_act
        public override double Theta_op_act
        {
            get
            {
                // Highest Theta_op_h_1 over the terminals, seeded with entry 0, so the list must
                // not be empty.
                double t = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Specifique_Soufflage in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                    t = Math.Max(aVentil_Specifique_Soufflage.Theta_op_h_1, t);
                return t;
            }
        }
        #endregion

        #region Theta_op_desact
        public override double Theta_op_desact
        {
            get
            {
                // Lowest Theta_op_h_1 over the terminals, also seeded with entry 0.
                double t = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Specifique_Soufflage in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                    t = Math.Min(aVentil_Specifique_Soufflage.Theta_op_h_1, t);
                return t;
            }
        }
        #endregion

        #region Q_Chaud
        /// <summary>
        /// No coils in this system, so the heating and cooling figures are 0.
        /// </summary>
        public override double Q_Chaud
        {
            get
            {
                return 0;
            }
        }
        #endregion

        #region Q_Froid
        public override double Q_Froid
        {
            get
            {
                return 0;
            }
        }
        #endregion

        #region T_Extrait
        public override double T_Extrait
        {
            get
            {
                return 0;
            }
        }
        #endregion



        /// <summary>
        /// Stores the well ids and the exchanger settings (detail flag, efficiency, UA) that
        /// InitPuitsHydraulique and the exchanger methods read later, then calls base.Copy last.
        /// </summary>
        public void Copy(NORBEMEX_VMC_Simple_Flux aVMC_Simple_Flux)
        {
            Index = aVMC_Simple_Flux.Index;

            // Ventilations
            m_C_vent = aVMC_Simple_Flux.Cvent;
            m_Id_Et = aVMC_Simple_Flux.Id_Et;

            m_Id_Puits_Climatique = aVMC_Simple_Flux.Id_Puits_Climatique;
            m_Id_Puits_Hydraulique = aVMC_Simple_Flux.Id_Puits_Hydraulique;

            m_Detail_Echangeur_PH = aVMC_Simple_Flux.Detail_Echangeur_PH;

            m_Efficacite_PH = aVMC_Simple_Flux.Efficacite_PH;
            m_UA_echPH = aVMC_Simple_Flux.UA_echPH;

            base.Copy(aVMC_Simple_Flux);
        }       

        /// <summary>
        /// Returns true if any terminal in either collection is linked. The extract collection of
        /// this class is always a new empty list, so the result comes from the supply terminals.
        /// </summary>
        public bool Check_IsRelieClim()
        {
            bool aReturn = false;
            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Specifique_Repris in Ventil_Specifique_Repris_Collection)
                if (aVentil_Specifique_Repris.IsRelieClim) aReturn = true;
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Specifique_Souffle in Ventil_Specifique_Soufflage_Collection)
                if (aVentil_Specifique_Souffle.IsRelieClim) aReturn = true;
            return aReturn;
        }

        public override void Init()
        {
            // Calcul_Rafnoc runs first. Then each supply terminal computes its volumetric flows
            // before its mass-specific ones.
            Calcul_Rafnoc();

            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Specifique_Souffle in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                aVentil_Specifique_Souffle.Calcul_Debits_Volumiques();
                aVentil_Specifique_Souffle.Calcul_Massique_Specifique();
            }
        }

        public override void Run()
        {
            Dispatch_Conso();
        }

        /// <summary>
        /// Runs the dispatcher rather than the fan directly, and returns its consumption by post.
        /// </summary>
        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            m_Dispatcheur_Soufflage.Run_System();
            Dictionary<RT_Poste_Conso_Ventil, double> aRet = m_Dispatcheur_Soufflage.Calcul_Conso_System();

            return aRet;
        }

        #region Compile resultat

        public override double T_air_in_Prev_Comp()
        {
            return 0;
        }
        /// <summary>
        /// Fresh air temperature after any well treatment; this class adds no coil.
        /// </summary>
        public override double T_air_out()
        {
            return m_T_AN;
        }
        /// <summary>
        /// Outdoor humidity, which neither well changes here.
        /// </summary>
        public override double W_air_out()
        {
            return Climat.Wesite.Valeur;
        }

        #endregion

        public override void Run_System()
        {            
            // m_T_AN must come from outdoor air or the climate well before the hydraulic exchanger
            // adjusts it below.
            m_T_AN = Calcul_T_AN();

            // m_Puits_Hydraulique is only set through its property, whose setter also assigns
            // Calcul_T_Puits_Hydraulique, so the delegate is set whenever this test passes.
            if (m_Puits_Hydraulique != null)
            {
                // The well receives the current supply-weighted indoor temperature before the
                // exchanger runs.
                m_Puits_Hydraulique.Theta_z_h_1 = T_air_int_moy;
                Calcul_T_Puits_Hydraulique();
            }

            if (m_i_rafnoc_active == 1)
            {
                // While rafnoc is active, the fan gets m_Pvent_rafnoc_souf instead of the hourly
                // factor.
                m_Ventilateur_Soufflage.C_vent = m_Pvent_rafnoc_souf;
            }
            else
            {
                m_Ventilateur_Soufflage.C_vent = m_C_vent[Cadenceur.T_Simul.Valeur];
            }

            // m_b goes to the dispatcher here, while the rafnoc or hourly factor goes to the fan.
            m_Dispatcheur_Soufflage.b = m_b;
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        protected override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            // Pushes the current rafnoc state to every supply terminal.
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Spec in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                aVentil_Spec.I_rafnoc_active = i_rafnoc_active;
        }

        #region Méthodes internes
        private delegate double D_Gestion_T_Puits_Climatique();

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
            // The value 0 selects Calcul_T_Puits_Hydraulique_Detaille; any other value selects
            // Calcul_T_Puits_Hydraulique_Simplifie.
            if (m_Detail_Echangeur_PH == 0)
                Calcul_T_Puits_Hydraulique = new D_Calcul_T_Puits_Hydraulique(Calcul_T_Puits_Hydraulique_Detaille);
            else
                Calcul_T_Puits_Hydraulique = new D_Calcul_T_Puits_Hydraulique(Calcul_T_Puits_Hydraulique_Simplifie);
        }

        /// <summary>
        /// Air-side capacity rate: the total supply Qm over all terminals times the fixed factor
        /// 1227.32.
        /// </summary>
        private void Calcul_C_air()
        {
            m_C_air_neuf = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Spec in Ventil_Specifique_Soufflage_Collection)
            {
                m_C_air_neuf += aVentil_Spec.Qm;
            }
            m_C_air_neuf = m_C_air_neuf * 1227.32;
        }

        /// <summary>
        /// Water-side capacity rate: the well flow Q_PH times a fixed factor.
        /// </summary>
        private void Calcul_C_eau()
        {
            m_C_eau_PH = 1083.6222222222223 * m_Puits_Hydraulique.Q_PH;
        }

        private void Calcul_T_Aucun_Puits_Hydraulique()
        {

        }

        /// <summary>
        /// Fixed-efficiency exchanger. Example: T_AN 0, Theta_PH_out 10 and efficiency 0.6 give
        /// T_AN 6. With C_air 500 and C_eau 1000, the ratio is 0.5 and the water leaves at 10 + 0.6
        /// × (0 − 10) × 0.5 = 7. The air gains 500 × 6 and the water loses 1000 × 3, both 3000.
        /// </summary>
        private void Calcul_T_Puits_Hydraulique_Simplifie()
        {
            // When Q_PH is 0, the capacity rates are reported as 0 and T_AN passes through
            // unchanged. T_AN_avant_PH and T_AN_apres_PH are written in every case.
            m_Puits_Hydraulique.C_air_neuf = 0;
            m_Puits_Hydraulique.C_eau_PH = 0;
            m_Puits_Hydraulique.T_AN_avant_PH = m_T_AN;

            if (m_Puits_Hydraulique.Q_PH != 0)
            {
                double aT_AN_avant = this.m_T_AN;
                this.m_T_AN += m_Efficacite_PH * ( m_Puits_Hydraulique.Theta_PH_out - this.m_T_AN);
                Calcul_C_air();
                Calcul_C_eau();
                // The water outlet is computed from the inlet T_AN. The ratio caps the
                // water-side change when air capacity exceeds water capacity.
                double aRatio = Math.Min(m_C_air_neuf, m_C_eau_PH) / m_C_eau_PH;
                m_Puits_Hydraulique.Theta_echangeur_out = m_Puits_Hydraulique.Theta_PH_out + m_Efficacite_PH * (aT_AN_avant - m_Puits_Hydraulique.Theta_PH_out) * aRatio;

                m_Puits_Hydraulique.C_air_neuf = m_C_air_neuf;
                m_Puits_Hydraulique.C_eau_PH = m_C_eau_PH;
            }

            m_Puits_Hydraulique.T_AN_apres_PH = m_T_AN;
        }


        /// <summary>
        /// The efficiency is computed each step from the capacity rates and UA rather than taken as
        /// a fixed input. As in the simplified model, zero well flow leaves T_AN unchanged and
        /// reports capacity rates of 0.
        /// </summary>
        private void Calcul_T_Puits_Hydraulique_Detaille()
        {
            m_Puits_Hydraulique.C_air_neuf = 0;
            m_Puits_Hydraulique.C_eau_PH = 0;
            m_Puits_Hydraulique.T_AN_avant_PH = m_T_AN;


            if (m_Puits_Hydraulique.Q_PH != 0)
            {
                Calcul_C_air();
                Calcul_C_eau();
                // Cmin/Cmax, between 0 and 1. aUA_Post_Ratio below is UA divided by Cmin.
                double aRatio = Math.Min(m_C_air_neuf, m_C_eau_PH) / Math.Max(m_C_air_neuf, m_C_eau_PH);

                double aEfficacite;
                double aUA_Post_Ratio = m_UA_echPH / Math.Min(m_C_air_neuf, m_C_eau_PH);

                // When the water side has the smaller rate, the first formula applies; equal rates
                // fall through to the second. Example with equal rates and UA/Cmin = 1: the ratio
                // is 1, 1 − e^−1 ≈ 0.632 and the efficiency is 1 − e^−0.632 ≈ 0.47. So T_AN 0 and
                // Theta_PH_out 10 give T_AN ≈ 4.7 and a water outlet ≈ 5.3.
                if (m_C_eau_PH < m_C_air_neuf)
                {
                    aEfficacite = 1 / aRatio * (1 - Math.Exp(-aRatio * (1 - Math.Exp(-aUA_Post_Ratio))));
                }
                else
                {
                    aEfficacite = (1 - Math.Exp(-1 / aRatio * (1 - Math.Exp(-aUA_Post_Ratio * aRatio))));
                }

                // Both temperatures are scaled by Cmin over their own capacity rate, so the heat
                // gained by the air matches the heat given by the water. The water outlet uses the
                // inlet T_AN.
                double aT_AN_avant = m_T_AN;
                m_T_AN += aEfficacite * (m_Puits_Hydraulique.Theta_PH_out - m_T_AN) * Math.Min(m_C_air_neuf, m_C_eau_PH) / m_C_air_neuf;
                m_Puits_Hydraulique.Theta_echangeur_out = m_Puits_Hydraulique.Theta_PH_out + aEfficacite * (aT_AN_avant - m_Puits_Hydraulique.Theta_PH_out) * Math.Min(m_C_air_neuf, m_C_eau_PH) / m_C_eau_PH;

                m_Puits_Hydraulique.C_air_neuf = m_C_air_neuf;
                m_Puits_Hydraulique.C_eau_PH = m_C_eau_PH;
            }

            m_Puits_Hydraulique.T_AN_apres_PH = m_T_AN;
        }
        #endregion

        /// <summary>
        /// Supply-only, so no mass flow is extracted.
        /// </summary>
        public override double Qm_Air_Extrait
        {
            get
            {
                return 0;
            }
        }
    
        /// <summary>
        /// Ventilation heat-loss coefficient: |Qv| x 1006 on the first supply terminal.
        /// </summary>
        public override double H_vent
        {
            // Unlike the extract system, no density ratio is applied, and only entry 0 is used.
            get { return Math.Abs(m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Qv_souf_cond) * 1006 * 1; }
        }
        public override int[] Ivent { get => m_Ivent; set => m_Ivent = value; }
        public override double Q_Chaud_Antigel { get { return 0; } }
        public override double Q_Chaud_Humidificateur { get { return 0; } }
        public override double Q_Chaud_Prechaud { get { return 0; } }
    }
}
