/*
 * Models an extract-only mechanical ventilation system built around one extract fan that owns the
 * list of extract terminals. Construction copies the input description, hourly fan factors and
 * zone id, then sets the flow-tracking factor m_b to 1. Init runs Calcul_Rafnoc and prepares each
 * terminal's flows. In each step, Run_System gives the fan its factor for the current step (or the
 * rafnoc value) plus m_b, and Get_Conso runs the fan and returns its consumption. Most other
 * members aggregate over the terminals, while supply-side quantities are reported as empty or 0.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using RT2012;

using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    internal class COMETH_VMC_Simple_Flux_Extraction : COMETH_Ventilation_Mecanique
    {
        #region Composition ventil

        /// <summary>
        /// Owns the extract terminal list; most members below read or write that list through this
        /// fan.
        /// </summary>
        protected COMETH_Ventilateur_Extraction m_Ventilateur_Extraction;
        #endregion

        #region Variables internes

        private double m_T_air_int_moy;

        protected double[] m_C_vent;
        #endregion

        public COMETH_VMC_Simple_Flux_Extraction(NORBEMEX_VMC_Simple_Flux aVMC_Simple_Flux, COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques.COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique)
            : base(aData_Sortie_Ventilation_Mecanique)
        {
            m_Ventilateur_Extraction = new COMETH_Ventilateur_Extraction();
            m_Ventilateur_Extraction.Set_System(this);
            // The fan starts with an empty terminal list, so the aggregating members work before
            // terminals are assigned. Theta_op_act, Theta_op_desact and H_vent still need at least
            // one entry, because they index element 0.
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();

            Copy(aVMC_Simple_Flux);

            // Set after Copy, so B2nd is 1 once construction ends.
            m_b = 1;
        }

        /// <summary>
        /// The finalizer drops the references to the fan and its terminal list.
        /// </summary>
        ~COMETH_VMC_Simple_Flux_Extraction()
        {
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = null;
            m_Ventilateur_Extraction = null;
        }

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

        #region Ventil_Specifique_Repris_Collection
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get
            {
                return m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection;
            }
            set
            {
                m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = value;
            }
        }
        #endregion

        #region Ventil_Specifique_Soufflage_Collection
        /// <summary>
        /// There is no supply side: the getter hands out a new empty list on each call and the
        /// setter ignores its value, so adding to the returned list has no effect.
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get
            {
                return new List<IMoteur_Ventil_Specifique_Souffle>();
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

        #region C_vent
        /// <summary>
        /// Fan factor for the current simulation step, indexed by Cadenceur.T_Simul.Valeur into the
        /// array filled by Copy.
        /// </summary>
        public double Cvent
        {
            get
            {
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
        /// Recomputed from the terminals on every read; see Calcul_Theta_Air_Moy.
        /// </summary>
        public override double T_air_int_moy
        {
            get
            {
                return Calcul_Theta_Air_Moy();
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
        /// <summary>
        /// Returns 1 as soon as any terminal allows heating, and 0 for an empty list.
        /// </summary>
        public override int Aut_Ch
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                    if (aVentil_Specifique_Repris.Aut_Ch_Int != 0) return 1;
                return 0;
            }
        }
        #endregion

        #region Aut_Fr
        /// <summary>
        /// Returns 1 as soon as any terminal allows cooling, and 0 for an empty list.
        /// </summary>
        public override int Aut_Fr
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                    if (aVentil_Specifique_Repris.Aut_Fr_Int != 0) return 1;
                return 0;
            }
        }
        #endregion

        #region Aut_Fr_pro
        /// <summary>
        /// Unlike Aut_Ch and Aut_Fr, every terminal must agree: a single false gives 0, and an
        /// empty list gives 1.
        /// </summary>
        public override int Aut_Fr_pro
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                    if (!aVentil_Specifique_Repris.Aut_Fr_Int_pro) return 0;
                return 1;
            }
        }
        #endregion

        #region Theta_op_act
        /// <summary>
        /// Highest Theta_op_h_1 over the terminals, seeded with the first entry, so the list must
        /// not be empty.
        /// </summary>
        public override double Theta_op_act
        {
            get
            {
                double t = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                    t = Math.Max(aVentil_Specifique_Repris.Theta_op_h_1, t);
                return t;
            }
        }
        #endregion

        #region Theta_op_desact
        /// <summary>
        /// Lowest Theta_op_h_1 over the terminals, also seeded with entry 0.
        /// </summary>
        public override double Theta_op_desact
        {
            get
            {
                double t = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                    t = Math.Min(aVentil_Specifique_Repris.Theta_op_h_1, t);
                return t;
            }
        }
        #endregion

        #region Q_Chaud
        /// <summary>
        /// This system has no coils, so Q_Chaud and Q_Froid are always 0.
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
                return m_Ventilateur_Extraction.T_extr2;
            }
        }
        #endregion

        public void Copy(NORBEMEX_VMC_Simple_Flux aVMC_Simple_Flux)
        {
            // Index, Cvent and Id_Et are set before base.Copy, so the base sees them already filled
            // in.
            Index = aVMC_Simple_Flux.Index;

            // Ventilations
            m_C_vent = aVMC_Simple_Flux.Cvent;
            m_Id_Et = aVMC_Simple_Flux.Id_Et;

            base.Copy(aVMC_Simple_Flux);
        }

        /// <summary>
        /// Calcul_Rafnoc runs first. Then each terminal computes its volumetric flows before its
        /// mass-specific ones.
        /// </summary>
        public override void Init()
        {
            Calcul_Rafnoc();

            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                aVentil_Specifique_Repris.Calcul_Debits_Volumiques();
                aVentil_Specifique_Repris.Calcul_Massique_Specifique();
            }
        }

        /// <summary>
        /// Consumption is dispatched through the base class, which relies on Get_Conso below.
        /// </summary>
        public override void Run()
        {
            Dispatch_Conso();
        }

        /// <summary>
        /// Runs the fan and returns its consumption by post. The fan uses the factor and m_b that
        /// Run_System last handed it.
        /// </summary>
        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            m_Ventilateur_Extraction.Run_System();
            Dictionary<RT_Poste_Conso_Ventil, double> aRet = m_Ventilateur_Extraction.Calcul_Conso_System();

            return aRet;
        }

        #region Compile resultat

        public override double T_air_in_Prev_Comp()
        {
            return 0;
        }
        /// <summary>
        /// Extract-only, so no air is supplied: outlet temperature, humidity and the
        /// preceding-stage temperature are reported as 0.
        /// </summary>
        public override double T_air_out()
        {
            return 0;
        }
        public override double W_air_out()
        {
            return 0;
        }

        #endregion

        public override void Run_System()
        {            
            // While rafnoc is active, the fan gets m_Pvent_rafnoc_rep instead of the hourly
            // factor. In both cases m_b is passed on afterwards.
            if (m_i_rafnoc_active == 1)
            {
                m_Ventilateur_Extraction.C_vent = m_Pvent_rafnoc_rep;
            }
            else
            {
                m_Ventilateur_Extraction.C_vent = m_C_vent[Cadenceur.T_Simul.Valeur];
            }

            m_Ventilateur_Extraction.b = m_b;
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        #region Méthodes internes

        /// <summary>
        /// Mass-flow-weighted mean of the terminals' indoor temperatures. Two terminals at 20 and
        /// 22 with Rho_Int × Qv_rep_cond of 1 and 3 give (20 + 66) / 4 = 21.5. The result is also
        /// kept in m_T_air_int_moy. With no flow the division is 0/0, which yields NaN.
        /// </summary>
        private double Calcul_Theta_Air_Moy()
        {
            double aNum = 0;
            double aDen = 0;
            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                aNum += (aVentil_Specifique_Repris.Temp_Int * aVentil_Specifique_Repris.Rho_Int * aVentil_Specifique_Repris.Qv_rep_cond);
                aDen += (aVentil_Specifique_Repris.Rho_Int * aVentil_Specifique_Repris.Qv_rep_cond);
            }
            m_T_air_int_moy = aNum / aDen;
            return m_T_air_int_moy;
        }

        /// <summary>
        /// Pushes the current rafnoc state to every extract terminal.
        /// </summary>
        protected override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Spec in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                aVentil_Spec.I_rafnoc_active = i_rafnoc_active;
        }
        #endregion

        /// <summary>
        /// Sum of the terminals' Qm, read through the public collection, which is the fan's list.
        /// It is 0 for an empty list.
        /// </summary>
        public override double Qm_Air_Extrait
        {
            get
            {
                double aQm = 0;
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Specifique_Repris in Ventil_Specifique_Repris_Collection)
                    aQm += aVentil_Specifique_Repris.Qm;
                return aQm;
            }
        }
    
        /// <summary>
        /// Ventilation heat-loss coefficient: |Qv| x Rho_Int / Rho_ext x 1006 on the first extract terminal.
        /// </summary>
        public override double H_vent
        {
            // Only entry 0 is used; any other terminals do not enter H_vent.
            get { return Math.Abs(m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Qv_rep_cond) * m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Rho_Int / Climat.Rho_ext.Valeur * 1006 * 1; }
        }
        public override int[] Ivent { get => m_Ivent; set => m_Ivent = value; }
        public override double Q_Chaud_Antigel { get { return 0; } }
        public override double Q_Chaud_Humidificateur { get { return 0; } }
        public override double Q_Chaud_Prechaud { get { return 0; } }
    }
}
