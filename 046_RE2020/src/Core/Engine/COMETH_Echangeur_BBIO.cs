/*
 * Models a ventilation unit built around a single heat exchanger. It wraps a
 * COMETH_Echangeur_Simple, takes its Index and Epsilon from a NORBEMEX_Echangeur_BBIO input, and
 * drives the extract-side and supply-side specific ventilation lists. Run first computes volume
 * and mass flows for every element of both lists. It then runs the exchanger, writes the outlet
 * temperature, outdoor humidity and a derived density onto the first supply element, and computes
 * that element's mass flow again. Indoor temperature, humidity and the heating and cooling flags
 * are read from the first extract element, so both lists need at least one element before Run or
 * those members are used.
 */
using System;
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    internal sealed class COMETH_Echangeur_BBIO : COMETH_Ventilation_Mecanique
    {

        #region Private members
        /// <summary>
        /// Loss term computed at the end of Run from the first supply element's flow and the
        /// exchanger's Epsilon; only Run writes it, and H_vent returns it.
        /// </summary>
        private double m_H_vent;
        /// <summary>
        /// Exchanger that receives this object through Set_System in the constructor; Copy sets its
        /// Epsilon and Run_System sets its T_AN.
        /// </summary>
        private COMETH_Echangeur_Simple m_Echangeur;
        private List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection;
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;
        #endregion Private members
        /// <summary>
        /// The exchanger is created before Copy runs because Copy writes into it. Both lists start
        /// empty, so callers must fill them, directly or through the collection setters, before
        /// Run.
        /// </summary>
        public COMETH_Echangeur_BBIO(NORBEMEX_Echangeur_BBIO anEchangeur_BBIO, COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique) : base(aData_Sortie_Ventilation_Mecanique)
        {
            #region Private members initialization
            m_Echangeur = new COMETH_Echangeur_Simple();
            m_Echangeur.Set_System(this);
            m_Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
            m_Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
            #endregion Private members initialization
            Copy(anEchangeur_BBIO);
        }
        public override double T_air_int_moy
        {
            get
            {
                // Read from the first extract element; an empty list makes the indexer throw
                // ArgumentOutOfRangeException.
                return m_Ventil_Specifique_Repris_Collection[0].Temp_Int;
            }
        }
        public override double T_melange
        {
            get
            {
                return 0;
            }
        }
        public override int Aut_Ch
        {
            get
            {
                // The heating flag mirrors the first extract element's indoor flag, and Aut_Fr
                // does the same for cooling.
                return m_Ventil_Specifique_Repris_Collection[0].Aut_Ch_Int;
            }
        }
        public override int Aut_Fr
        {
            get
            {
                return m_Ventil_Specifique_Repris_Collection[0].Aut_Fr_Int;
            }
        }
        public override int Aut_Fr_pro
        {
            get
            {
                throw new NotImplementedException();
            }
        }
        public override double Theta_op_act
        {
            get
            {
                throw new NotImplementedException();
            }
        }
        public override double Theta_op_desact
        {
            get
            {
                throw new NotImplementedException();
            }
        }
        public override double Cef_ven_souf_recalc_annuel
        {
            get;
            set;
        }

        public override double Q_Chaud
        {
            get
            {
                return 0;
            }
        }
        public override double Q_Froid
        {
            get
            {
                return 0;
            }
        }
        public override double T_Extrait
        {
            get
            {
                // Extract temperature as held by the exchanger, so it reflects the exchanger's
                // state after its last run.
                return m_Echangeur.T_Air_Extrait;
            }
        }
        public override double H_vent
        {
            get
            {
                return m_H_vent;
            }
            set
            {
                ;
            }
        }
        public override double Q_recup_echangeur_ventil_recalc_annuel
        {
            get;
            set;
        }

        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get
            {
                return m_Ventil_Specifique_Repris_Collection;
            }
            set
            {
                // Assigning a new list also changes which element Run and the indoor-value getters
                // treat as index 0.
                m_Ventil_Specifique_Repris_Collection = value;
            }
        }
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get
            {
                return m_Ventil_Specifique_Soufflage_Collection;
            }
            set
            {
                m_Ventil_Specifique_Soufflage_Collection = value;
            }
        }
        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        public override int Id_Et
        {
            get
            {
                return 0;
            }
            set
            {
                ;
            }
        }
        public override double B2nd
        {
            get
            {
                return 0;
            }
            set
            {
                ;
            }
        }
        public void Copy(NORBEMEX_Echangeur_BBIO anEchangeur_BBIO)
        {
            // Copies the input's Index into the inherited gh and its Epsilon into the exchanger.
            gh = anEchangeur_BBIO.Index;
            m_Echangeur.Epsilon = anEchangeur_BBIO.Epsilon;
        }
        private double Calcul_Tsouf()
        {
            // Supply temperature is the exchanger's outlet temperature.
            return m_Echangeur.T_air_out();
        }
        private double Calcul_Wsouf()
        {
            // Supply humidity is the outdoor value from Climat.Wesite, which the exchanger does
            // not change.
            return Climat.Wesite.Valeur;
        }
        private double Calcul_Rhosouf()
        {
            // Density falls as outlet temperature rises: an outlet temperature of 20 gives 350.4 /
            // 293 ≈ 1.196, and 0 gives 350.4 / 273 ≈ 1.284.
            return 350.4 / (273 + m_Echangeur.T_air_out());

        }
        public override void Init()
        {
        }
        public override void Run()
        {
            // Every element of both lists gets its volume flow and then its mass flow before the
            // exchanger runs.
            foreach (IMoteur_Ventil_Specifique_Repris aRep in m_Ventil_Specifique_Repris_Collection)
            {
                aRep.Calcul_Debits_Volumiques();
                aRep.Calcul_Massique_Specifique();
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aSouf in m_Ventil_Specifique_Soufflage_Collection)
            {
                aSouf.Calcul_Debits_Volumiques();
                aSouf.Calcul_Massique_Specifique();
            }
            // After the exchanger runs, the first supply element's temperature, humidity and
            // density are overwritten, and its mass flow is computed again once those values have
            // changed.
            m_Echangeur.Run_System();
            m_Ventil_Specifique_Soufflage_Collection[0].Temp_Souff = Calcul_Tsouf();
            m_Ventil_Specifique_Soufflage_Collection[0].W_Souff = Calcul_Wsouf();
            m_Ventil_Specifique_Soufflage_Collection[0].Rho_Souff = Calcul_Rhosouf();
            m_Ventil_Specifique_Soufflage_Collection[0].Calcul_Massique_Specifique();
            // Uses the magnitude of the conditioned supply flow times 1006 times the share not
            // recovered: a flow of 0.1 with Epsilon 0.75 gives 0.1 × 1006 × 0.25 = 25.15.
            m_H_vent = Math.Abs(m_Ventil_Specifique_Soufflage_Collection[0].Qv_souf_cond) * 1006d * (1d - m_Echangeur.Epsilon);
        }
        public override void Run_PartieII_Init()
        {
        }

        public override void Run_PartieII_Run()
        {
        }
        public override
        Dictionary<RT_Poste_Conso_Ventil, double>
        Get_Conso()
        {
            throw new NotImplementedException();
        }
        public override double T_air_in_Prev_Comp()
        {
            return 0;
        }
        public override double T_air_out()
        {
            // The outlet air state reported to callers is the first extract element's indoor
            // temperature; W_air_out does the same for humidity.
            return m_Ventil_Specifique_Repris_Collection[0].Temp_Int;
        }
        public override double W_air_out()
        {
            return m_Ventil_Specifique_Repris_Collection[0].W_Int;
        }
        public override void Run_System()
        {
            // Passes the current outdoor temperature to the exchanger's T_AN input; nothing else
            // is run here.
            m_Echangeur.T_AN = Climat.Theta_ext.Valeur;
        }
        public override
        Dictionary<RT_Poste_Conso_Ventil, double>
        Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }
        public override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            throw new NotImplementedException();
        }

        public override float[] Ivent
        {
            get
            {
                throw new NotImplementedException();
            }
            set
            {
                throw new NotImplementedException();
            }
        }

        public override double Qm_Air_Extrait
        {
            get
            {
                throw new NotImplementedException();
            }
        }

        public override double Q_Chaud_Antigel
        {
            get
            {
                throw new NotImplementedException();
            }
        }

        public override double Q_Chaud_Humidificateur
        {
            get
            {
                throw new NotImplementedException();
            }
        }

        public override double Q_Chaud_Prechaud
        {
            get
            {
                throw new NotImplementedException();
            }
        }
    }
}
