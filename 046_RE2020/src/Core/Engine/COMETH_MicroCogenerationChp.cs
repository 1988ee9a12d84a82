/*
 * Models a micro-cogeneration unit that serves space heating and hot water each simulated hour,
 * turning requested heat into fuel use, produced electricity, losses and auxiliary power. Each new
 * hour clears the per-hour accumulators. Run_Ch blends its inlet temperature with the hot-water
 * request and temperature that Run_Ecs stored earlier in the same hour. Both run methods divide
 * the request by Rdim, correct efficiencies for inlet temperature, cap delivered heat and scale
 * results back by Rdim. Calcul_Consommation interpolates consumption between standby, minimum,
 * nominal and boosted points, then splits it between the two services into the hourly output.
 */
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    class COMETH_MicroCogenerationChp : COMETH_Generateur, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        #region IMoteur_Service_ECS Membres

        /// <summary>
        /// Defaults to annual operation until Copy overwrites it from the input data in the
        /// constructor.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        /// <summary>
        /// Holds the output object passed to the constructor, which the constructor flags as
        /// cogeneration.
        /// </summary>
        COMETH_Data_Sortie_Generateur aData_Sortie_Generateur;

        public COMETH_MicroCogenerationChp(COMETH_Data_MicroCogenerationChp aMicroCogeChp, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
            : base(aMicroCogeChp, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr)
        {
            // Copy runs before Data is assigned and takes only the seasonal hot-water mode from
            // the input.
            Copy(aMicroCogeChp);
            Data = aMicroCogeChp;
            this.aData_Sortie_Generateur = aData_Sortie_Generateur;
            this.aData_Sortie_Generateur.Is_Cogeneration = RT_Oui_Non.Oui;

            ProdElecName = Data.Name;
            // Starts empty per-service consumption tables, which Calcul_Consommation fills by
            // energy carrier each time it runs.
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        /// <summary>
        /// Efficiencies corrected for the current inlet temperature; they keep their last computed
        /// values until CorrectionDesRendementsEtPertes runs again.
        /// </summary>
        double RendThCHP { get; set; }
        double RendElCHP { get; set; }
        double RendGlo { get; set; }
        double RendThChpSup { get; set; }
        double RendElChpSup { get; set; }
        double PhiThStab { get; set; }
        double PminChp { get; set; }
        double PmaxChp { get; set; }
        /// <summary>
        /// Per-unit request, delivery and inlet temperature for each service, reset at each new
        /// hour so that deliveries accumulate only within that hour.
        /// </summary>
        double m_Qreq_Ecs { get; set; }
        double m_Q_fou_Ecs { get; set; }
        double m_Theta_Av_Ecs { get; set; }
        double m_Qreq_Ch { get; set; }
        double m_Q_fou_Ch { get; set; }
        double m_Taux_charge_Ch { get; set; }
        double m_Theta_Av_Moy { get; set; }

        /// <summary>
        /// Integer factor that divides each request and multiplies each result, so the calculations
        /// run per unit; for example, a request of 10 with Rdim 2 is handled as 5 per unit.
        /// </summary>
        public int Rdim
        {
            get
            {
                return ((COMETH_Data_MicroCogenerationChp)Data).Rdim;
            }
        }

        public int IdEcs_Seul { get; set; }

        /// <summary>
        /// Heating and hot water both report the same Pn_Gen from the data.
        /// </summary>
        public double Pn_Gen_Ch
        {
            get
            {
                return ((COMETH_Data_MicroCogenerationChp)Data).Pn_Gen;
            }
        }

        public double Pn_Gen_Ecs
        {
            get
            {
                return ((COMETH_Data_MicroCogenerationChp)Data).Pn_Gen;
            }
        }

        /// <summary>
        /// Clears the per-hour values after the base handler, so a Run_Ch in a new hour does not
        /// blend with the previous hour's hot-water request.
        /// </summary>
        protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
        {
            base.COMETH_Generateur_OnNewHour(sender, e);
            Init_Variables();
            m_Q_fou_Ecs = 0;
            m_Q_fou_Ch = 0;
            m_Qreq_Ecs = 0;
            m_Qreq_Ch = 0;
            m_Rat_Fonct_ECS = 0;
            m_Pmax_Ecs = 0;
            m_Pmax_Ch = 0;
        }

        protected double m_Pmax_Ecs;
        protected double m_Pmax_Ch;

        /// <param name="aQreq">Puissance supplémentaire par rapport à la puissance fourni par l'injection principale</param>
        /// <param name="aTheta_aval"> Température de l'eau entrante dans le module de cogeneration</param>
        /// <param name="aRat_puiDispo"> Rapport maximal de puissance disponible par le module cogeneration</param>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // For example, aQreq 10 with Rdim 2 gives 5 per unit.
            m_Qreq_Ecs = aQreq / Rdim;
            m_Theta_Av_Moy = aTheta_aval;
            // Efficiencies must be corrected first, because the capacity on the next line scales
            // with the ratio of corrected to nominal thermal efficiency.
            CorrectionDesRendementsEtPertes(m_Theta_Av_Moy);
            // For example, Pn_Gen 10 with a corrected thermal efficiency of 85 against a nominal
            // 90 gives 10 × 85 / 90 ≈ 9.44.
            m_Pmax_Ecs = this.Pn_Gen_Ecs * RendThCHP / ((COMETH_Data_MicroCogenerationChp)Data).RendThChp;

            m_Q_fou_Ecs = Math.Min(m_Pmax_Ecs, m_Qreq_Ecs);
            // This ratio of delivery to capacity later weights the split of consumption between
            // services; it is 0 when capacity is 0.
            m_Rat_Fonct_ECS = m_Pmax_Ecs != 0 ? m_Q_fou_Ecs / m_Pmax_Ecs : 0;
            // Unmet heat, scaled back to all units; for example, 12 requested per unit against a
            // capacity of 9 with Rdim 2 leaves 2 × 3 = 6.
            m_Q_rest = Rdim * (m_Qreq_Ecs - m_Q_fou_Ecs);
            // Consumption is computed here only when the unit serves hot water alone or hot water
            // uses its full capacity; otherwise Run_Ch computes it once both loads are known.
            if (this.IdEcs_Seul > 0 || m_Rat_Fonct_ECS == 1)
            {
                Calcul_Consommation();
            }
            int h = Cadenceur.T_Simul.Valeur;
            // Adds rather than assigns, so several calls in the same hour sum into the hourly
            // output.
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[h] += Rdim * m_Q_fou_Ecs;
            return Rdim * m_Q_fou_Ecs;
        }

        /// <param name="aQreq">Puissance supplémentaire par rapport à la puissance fourni par l'injection principale</param>
        /// <param name="aTheta_aval"> Température de l'eau entrant dans le module de cogeneration</param>
        /// <param name="aRat_puiDispo"> Rapport maximal de puissance disponible par le module cogeneration</param>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            m_Qreq_Ch = aQreq / Rdim;
            // Weighted by the two requests; for example, heating 3 at 40 and hot water 1 at 60
            // give (120 + 60) / 4 = 45.
            m_Theta_Av_Moy = (m_Qreq_Ch * aTheta_aval + m_Qreq_Ecs * m_Theta_Av_Moy) / (m_Qreq_Ch + m_Qreq_Ecs);
            CorrectionDesRendementsEtPertes(m_Theta_Av_Moy);
            m_Pmax_Ch = this.Pn_Gen_Ch * RendThCHP / ((COMETH_Data_MicroCogenerationChp)Data).RendThChp;
            // Heating is capped by the available-power ratio times capacity, and the load rate is
            // measured against that reduced capacity; for example, 3 requested against 0.5 × 8
            // gives 0.75.
            m_Q_fou_Ch = Math.Min(aRat_puiDispo * m_Pmax_Ch, m_Qreq_Ch);
            m_Taux_charge_Ch = m_Pmax_Ch != 0 ? m_Q_fou_Ch / (aRat_puiDispo * m_Pmax_Ch) : 0;
            m_Q_rest = Rdim * (m_Qreq_Ch - m_Q_fou_Ch);
           
            // Always computes consumption, combining heating with any hot-water delivery already
            // stored this hour.
            Calcul_Consommation();

            int h = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_fou_Ch[h] += Rdim * m_Q_fou_Ch;
            return Rdim * m_Q_fou_Ch;
        }

        private void Calcul_Consommation()
        {
            m_Q_fou = m_Q_fou_Ch + m_Q_fou_Ecs;

            // Hot-water running counts as full load and heating fills the rest; for example, a
            // ratio of 0.5 with a heating load of 0.6 gives 0.5 + 0.5 × 0.6 = 0.8, capped at 1.
            m_Taux_Charge = Math.Min(1, m_Rat_Fonct_ECS + (1 - m_Rat_Fonct_ECS) * m_Taux_charge_Ch);
            m_Pmax = m_Rat_Fonct_ECS * m_Pmax_Ecs + (1 - m_Rat_Fonct_ECS) * m_Pmax_Ch;

            // Nominal and minimum thermal outputs are multiplied by 1000 and scaled by the same
            // corrected-to-nominal efficiency ratio as the run methods' capacity.
            PmaxChp = 1000 * ((COMETH_Data_MicroCogenerationChp)Data).PthCHP * RendThCHP / ((COMETH_Data_MicroCogenerationChp)Data).RendThChp;
            PminChp = 1000 * ((COMETH_Data_MicroCogenerationChp)Data).PthCHPmin * RendThCHP / ((COMETH_Data_MicroCogenerationChp)Data).RendThChp;
            // At zero load only standby terms apply and no electricity is produced.
            if (m_Taux_Charge == 0)
            {
                m_Qprelec = 0;
                Qpertes = ((COMETH_Data_MicroCogenerationChp)Data).Pveilleuse;
                m_Q_cons = ((COMETH_Data_MicroCogenerationChp)Data).Pveilleuse + m_Idraccord_Gnr * PhiThStab;
                gk = ((COMETH_Data_MicroCogenerationChp)Data).PwAuxVeille;
            }
            else
            {
                // Efficiencies are percentages, so losses at an operating point are (100 /
                // (thermal + electric) − 1) × thermal output; a total of 80 gives 0.25 × PminChp.
                // Electricity is thermal output × electric / thermal.
                PhiChpMin = (100 / (RendThCHP + RendElCHP) - 1) * PminChp;
                PwPrelecChpMin = RendElCHP / RendThCHP * PminChp;
                PwAuxChpMin = ((COMETH_Data_MicroCogenerationChp)Data).PwAuxChp;
                PhiChp = (100 / (RendThCHP + RendElCHP) - 1) * PmaxChp;
                PwPrelecChp = RendElCHP / RendThCHP * PmaxChp;
                PhiChpSup = (100 / (RendThChpSup + RendElChpSup) - 1) * Pmax;
                PwPrelecChpSup = RendElChpSup / RendThChpSup * Pmax;
                // Chooses a band by load × Pmax; for example, with Pmax 10000, PminChp 2000 and
                // PmaxChp 6000, a load of 0.4 gives 4000, which falls in the middle band with Fx =
                // 2000 / 4000 = 0.5.
                if (0 < m_Taux_Charge && m_Taux_Charge <= PminChp / Pmax)
                {
                    // Below the minimum output, Fx is the fraction of the minimum reached, and it
                    // mixes the minimum point with standby losses and auxiliaries.
                    Fx = m_Taux_Charge * Pmax / PminChp;
                    Qpertes = Fx * PhiChpMin + (1 - Fx) * (PhiThStab + ((COMETH_Data_MicroCogenerationChp)Data).Pveilleuse);
                    m_Qprelec = Fx * PwPrelecChpMin;
                    gk = Fx * PwAuxChpMin + (1 - Fx) * ((COMETH_Data_MicroCogenerationChp)Data).PwAuxVeille;
                }
                else if (PminChp / Pmax < m_Taux_Charge && m_Taux_Charge <= PmaxChp / Pmax)
                {
                    Fx = (m_Taux_Charge * Pmax - PminChp) / (PmaxChp - PminChp);
                    Qpertes = Fx * PhiChp + (1 - Fx) * PhiChpMin;
                    m_Qprelec = Fx * PwPrelecChp + (1 - Fx) * PwPrelecChpMin;
                    gk = Fx * ((COMETH_Data_MicroCogenerationChp)Data).PwAuxChp + (1 - Fx) * PwAuxChpMin;
                }
                else if (m_Taux_Charge > PmaxChp / Pmax)
                {
                    // Above nominal output, Fx runs from 0 at the nominal point to 1 at the
                    // boosted point reached at Pmax.
                    Fx = (m_Taux_Charge * Pmax - PmaxChp) / (Pmax - PmaxChp);
                    Qpertes = Fx * PhiChpSup + (1 - Fx) * PhiChp;
                    m_Qprelec = Fx * PwPrelecChpSup + (1 - Fx) * PwPrelecChp;
                    gk = Fx * ((COMETH_Data_MicroCogenerationChp)Data).PwAuxChpSup + (1 - Fx) * ((COMETH_Data_MicroCogenerationChp)Data).PwAuxChp;
                }
            }
            // Fuel use is delivered heat plus produced electricity plus losses, divided by PCSI
            // and scaled back by Rdim.
            m_Q_cons = Rdim * (m_Q_fou + m_Qprelec + Qpertes) / ((COMETH_Data_MicroCogenerationChp)Data).PCSI;

            // Recovered losses are zero when Pos_Gen is 0.
            m_Phi_vc = Rdim * (double)(Pos_Gen) * ((COMETH_Data_MicroCogenerationChp)Data).Fpa * (Qpertes + Waux_Pro);
            m_Waux = Rdim * gk;

            m_Eta_eff = Rdim * m_Q_fou / m_Q_cons;

            // For example, with consumption 10 and a hot-water ratio of 0.3, the else branch gives
            // 3 to hot water and 7 to heating; this branch gives all 10 to hot water.
            if (m_IdEcs_Seul > 0 || m_Taux_charge_Ch == 0)
            {
                Q_Cef_Ecs[((COMETH_Data_MicroCogenerationChp)Data).Id_En_Gen] = m_Q_cons;
                ProdElecEcs = m_Qprelec;
                Q_Cef_Ecs[E_Id_En_Gen.Electricite] = m_Waux;
                Q_Cef_Ch[((COMETH_Data_MicroCogenerationChp)Data).Id_En_Gen] = 0;
                Q_Cef_Ch[E_Id_En_Gen.Electricite] = 0;
                ProdElecCh = 0;
            }
            else
            {
                Q_Cef_Ecs[((COMETH_Data_MicroCogenerationChp)Data).Id_En_Gen] = m_Q_cons * m_Rat_Fonct_ECS;
                Q_Cef_Ch[((COMETH_Data_MicroCogenerationChp)Data).Id_En_Gen] = m_Q_cons * (1 - m_Rat_Fonct_ECS);
                ProdElecEcs = m_Qprelec * m_Rat_Fonct_ECS;
                ProdElecCh = m_Qprelec * (1 - m_Rat_Fonct_ECS);
                Q_Cef_Ecs[E_Id_En_Gen.Electricite] = m_Waux * m_Rat_Fonct_ECS;
                Q_Cef_Ch[E_Id_En_Gen.Electricite] = m_Waux * (1 - m_Rat_Fonct_ECS);
            }

            // Both services' consumption is added to the hourly output, and the base class
            // completes the outputs from the total request of both services.
            int h = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[h].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_Cef[h].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            base.Calcul_Final_Donnees_Sortie(Rdim * (m_Qreq_Ch + m_Qreq_Ecs));
        }

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public double PhiChpMin { get; private set; }
        public double PwPrelecChpMin { get; private set; }
        public double PwAuxChpMin { get; private set; }
        public double PhiChp { get; private set; }
        public double PwPrelecChp { get; private set; }
        public double PhiChpSup { get; private set; }
        public double Qpertes { get; private set; }
        public double PwPrelecChpSup { get; private set; }
        public double Fx { get; private set; }

        private void CorrectionDesRendementsEtPertes(double aTheta_aval)
        {
            // Each efficiency shifts linearly with the gap to the reference temperature; for
            // example, a reference of 50, an inlet of 40 and a coefficient of 0.2 add 2 points.
            RendThCHP = ((COMETH_Data_MicroCogenerationChp)Data).RendThChp + ((COMETH_Data_MicroCogenerationChp)Data).CoefCorrRendementTh * (((COMETH_Data_MicroCogenerationChp)Data).ThetaAvalRefChp - aTheta_aval);
            RendElCHP = ((COMETH_Data_MicroCogenerationChp)Data).RendElChp + ((COMETH_Data_MicroCogenerationChp)Data).CoefCorrRendementElec * (((COMETH_Data_MicroCogenerationChp)Data).ThetaAvalRefChp - aTheta_aval);
            
            RendThChpSup = ((COMETH_Data_MicroCogenerationChp)Data).RendThChpSup + ((COMETH_Data_MicroCogenerationChp)Data).CoefCorrRendementTh * (((COMETH_Data_MicroCogenerationChp)Data).ThetaAvalRefChp - aTheta_aval);
            RendElChpSup = ((COMETH_Data_MicroCogenerationChp)Data).RendElChpSup + ((COMETH_Data_MicroCogenerationChp)Data).CoefCorrRendementElec * (((COMETH_Data_MicroCogenerationChp)Data).ThetaAvalRefChp - aTheta_aval);

            // Stabilisation loss grows with the excess over ambient temperature divided by 30,
            // raised to 1.25; an excess of 30 gives PhiStab itself, and no excess gives 0.
            PhiThStab = Math.Max(0, ((COMETH_Data_MicroCogenerationChp)Data).PhiStab * Math.Pow(Math.Max(0, (aTheta_aval - Theta_amb) / 30), 1.25));
        }

        public int IdGnr_ecs_saisonnier { get; set; }
        #endregion
        /// <summary>
        /// Copies only the seasonal hot-water mode; the other inputs are read from Data when they
        /// are needed.
        /// </summary>
        private void Copy(COMETH_Data_MicroCogenerationChp aMicroCogeChp)
        {
            Id_Saisonnier_ECS = aMicroCogeChp.Id_Saisonnier_ECS;
        }
    }
}
