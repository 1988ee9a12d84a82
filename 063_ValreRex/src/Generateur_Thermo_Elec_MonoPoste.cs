/*
 * Computes the performance of an electrically driven thermodynamic generator for the RT2012 engine
 * and leaves the part-load work to subclasses through Calcul_Differencie and
 * Calcul_Final_Donnees_Sortie. Calcul_Performance_Pleine_Charge finds where the upstream
 * temperature (Theta_amont) and a given downstream temperature fall on their grids
 * (Val_Theta_Amont, Val_Theta_Aval). It then turns those positions into weights and interpolates a
 * full-load COP from Matrice_Performances. Calcul_Puissance_Fournie_Pleine_Charge multiplies that
 * COP by a full-load absorbed power that a subclass must set first. Init_Variables and
 * Init_OnNewHour reset the working values and the hourly outputs.
 */
using System.ComponentModel.Composition;
using RT2012.Extensions;

namespace ValreRex
{
    internal abstract class Generateur_Thermo_Elec_MonoPoste : RT2012.Extensions.Moteur_Object_Base, RT2012.Extensions.IMoteur_Generateur_Thermodynamique, RT2012.Extensions.IMoteur_Generateur
    {
        /// <summary>
        /// Grid positions are stored 1-based, so every array read subtracts 1; both positions are
        /// equal when the temperature lies outside the grid.
        /// </summary>
        protected int m_I_Theta_Am_1;
        protected int m_I_Theta_Am_2;
        protected double m_Theta_Am_1;
        protected double m_Theta_Am_2;
        protected int m_Nb_Theta_Amont;
        /// <summary>
        /// Weight of the second upstream grid point, 0 to 1 inside the grid; set by
        /// Calcul_Coefficients_interpolation from the bounds found by Calcul_Theta_Amont.
        /// </summary>
        protected double m_CTheta_Am;

        protected double m_Theta_Av_1;
        protected double m_Theta_Av_2;
        protected int m_Nb_Theta_Aval;
        protected int m_I_Theta_Av_1;
        protected int m_I_Theta_Av_2;
        protected double m_CTheta_Av;

        protected double m_Pabs_pc;
        protected double m_Pfou_pc;
        protected double m_Pcomp_pc;
        protected double m_Pfou_LR;
        protected double m_LR;
        protected double m_Pcomp_LR;
        protected double m_Pcompma;
        protected double m_COP_LR;
        protected double m_Pabs_LR;
        protected double m_Paux;
        protected double m_COP_pc;

        protected double[] m_Val_Theta_Amont;
        protected double[] m_Val_Theta_Aval;
        /// <summary>
        /// Rows follow the downstream grid and columns the upstream grid, as read in
        /// Calcul_Performance_Pleine_Charge_Final.
        /// </summary>
        protected double[,] m_Matrice_Performances;
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;

        protected ValreRex_Data pData
        {
            get
            {
                // The as cast yields null when Data is not a ValreRex_Data.
                return Data as ValreRex_Data;
            }
        }

        protected double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            get
            {
                return this.m_Matrice_Puissance_Absorbee_Pleine_Charge;
            }
            set
            {
                this.m_Matrice_Puissance_Absorbee_Pleine_Charge = value;
            }
        }
        protected double[,] Matrice_Performances
        {
            get
            {
                return m_Matrice_Performances;
            }
            set
            {
                m_Matrice_Performances = value;
            }
        }
        protected double Taux { get; set; }
        protected double Pabs_Nom { get; set; }
        protected double Qreqact { get; set; }

        public double Paux
        {
            get
            {
                return m_Paux;
            }
        }

        protected double[] Val_Theta_Amont
        {
            get
            {
                return m_Val_Theta_Amont;
            }
            set
            {
                m_Val_Theta_Amont = value;
            }
        }
        protected double[] Val_Theta_Aval
        {
            get
            {
                return m_Val_Theta_Aval;
            }
            set
            {
                m_Val_Theta_Aval = value;
            }
        }
        protected double Theta_Max_Am { get; set; }
        protected E_Lim_T Lim_Theta { get; set; }
        protected double Theta_Min_Av { get; set; }
        protected double Theta_Max_Av { get; set; }
        protected double Theta_Min_Am { get; set; }

        public double Phi_Vc_Gen
        {
            get
            {
                return Phi_vc;
            }
        }
        public double Q_fou { get; protected set; }
        public double Eta_eff { get; protected set; }

        /// <summary>
        /// Clears per-step working values; the hourly totals are reset separately by
        /// Init_OnNewHour.
        /// </summary>
        protected void Init_Variables()
        {
            this.Q_cons = 0;
            this.Phi_vc = 0;
            this.m_Pcomp_pc = 0;
            this.m_Pfou_LR = 0;
            this.m_LR = 0;
            this.m_Pfou_pc = 0;
            this.m_Pabs_LR = 0;
            this.Qreqact = 0;
        }

        public void Init_OnNewHour()
        {
            this.Q_fou = 0;
            this.Qrest = 0;
            this.Waux_Pro = 0;
            this.Eta_eff = 0;
            this.Qprelec = 0;
            this.Taux_Charge = 0;
            this.Waux_Am = 0;
        }


        protected void Calcul_Performance_Pleine_Charge(double aTheta_aval)
        {
            // The order matters: the coefficients read the bounds set by the two lookups, and the
            // final step reads both indices and coefficients.
            this.Calcul_Theta_Amont();
            this.Calcul_Theta_Aval(aTheta_aval);
            this.Calcul_Coefficients_interpolation(aTheta_aval);
            this.Calcul_Performance_Pleine_Charge_Final();
        }

        protected void Calcul_Theta_Amont()
        {
            // Below the grid, both indices point at the first column and the lower bound is the
            // temperature itself, so its weight comes out as 0. The first grid value is then used
            // unchanged, with no extrapolation.
            if (this.Theta_amont < this.Val_Theta_Amont[0])
            {
                this.m_I_Theta_Am_1 = 1;
                this.m_I_Theta_Am_2 = 1;
                this.m_Theta_Am_1 = this.Theta_amont;
                this.m_Theta_Am_2 = this.Val_Theta_Amont[0];
                return;
            }

            // Above the grid, the upper bound is the temperature itself, so the weight becomes 1
            // on the last column. For example, a grid ending at 15 and Theta_amont 20 gives
            // (20-15)/(20-15) = 1.
            if (this.Theta_amont > this.Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                this.m_I_Theta_Am_1 = m_Nb_Theta_Amont;
                this.m_I_Theta_Am_2 = m_Nb_Theta_Amont;
                this.m_Theta_Am_1 = this.Val_Theta_Amont[m_Nb_Theta_Amont - 1];
                this.m_Theta_Am_2 = this.Theta_amont;
                return;
            }

            // Reached only when Theta_amont equals the single grid value; with both indices at 1
            // the weight cancels out, so the bounds need no update.
            if (this.m_Nb_Theta_Amont == 1)
            {
                this.m_I_Theta_Am_1 = 1;
                this.m_I_Theta_Am_2 = 1;
                return;
            }
            //Boucle finale qui va déterminer les valeurs à retenir dans la matrice pour le modèle
            for (int Ico = 2; Ico <= this.m_Nb_Theta_Amont; Ico++)
            {
                if (this.Theta_amont <= this.Val_Theta_Amont[Ico - 1])
                {
                    this.m_I_Theta_Am_1 = Ico - 1;
                    this.m_I_Theta_Am_2 = Ico;
                    this.m_Theta_Am_1 = this.Val_Theta_Amont[this.m_I_Theta_Am_1 - 1];
                    this.m_Theta_Am_2 = this.Val_Theta_Amont[this.m_I_Theta_Am_2 - 1];
                    return;
                }
            }
        }
        /// <summary>
        /// Same bracketing as Calcul_Theta_Amont, applied to the downstream temperature passed in
        /// rather than a property.
        /// </summary>
        protected void Calcul_Theta_Aval(double aTheta_aval)
        {
            if (aTheta_aval < this.m_Val_Theta_Aval[0])
            {
                this.m_I_Theta_Av_1 = 1;
                this.m_I_Theta_Av_2 = 1;
                this.m_Theta_Av_1 = aTheta_aval;
                this.m_Theta_Av_2 = this.m_Val_Theta_Aval[0];
                return;
            }
            if (aTheta_aval > this.m_Val_Theta_Aval[m_Nb_Theta_Aval - 1])
            {
                this.m_I_Theta_Av_1 = m_Nb_Theta_Aval;
                this.m_I_Theta_Av_2 = m_Nb_Theta_Aval;
                this.m_Theta_Av_1 = this.m_Val_Theta_Aval[m_Nb_Theta_Aval - 1];
                this.m_Theta_Av_2 = aTheta_aval;
                return;
            }

            if (this.m_Nb_Theta_Aval == 1)
            {
                this.m_I_Theta_Av_1 = 1;
                this.m_I_Theta_Av_2 = 1;
                return;
            }

            //Boucle finale qui va déterminer les valeurs à retenir dans la matrice pour le modèle
            for (int Ico = 2; Ico <= this.m_Nb_Theta_Aval; Ico++)
            {
                if (aTheta_aval <= this.m_Val_Theta_Aval[Ico - 1])
                {
                    this.m_I_Theta_Av_1 = Ico - 1;
                    this.m_I_Theta_Av_2 = Ico;
                    this.m_Theta_Av_1 = this.m_Val_Theta_Aval[this.m_I_Theta_Av_1 - 1];
                    this.m_Theta_Av_2 = this.m_Val_Theta_Aval[this.m_I_Theta_Av_2 - 1];
                    return;
                }
            }
        }

        protected void Calcul_Coefficients_interpolation(double aTheta_aval)
        {
            // Equal bounds would divide by zero; a weight of 0 selects the first index, which
            // equals the second in that case.
            if (this.m_Theta_Am_2 == this.m_Theta_Am_1)
            {
                this.m_CTheta_Am = 0;
            }
            else
            {
                this.m_CTheta_Am = (this.Theta_amont - this.m_Theta_Am_1) / (this.m_Theta_Am_2 - this.m_Theta_Am_1);
            }

            if (this.m_Theta_Av_2 == this.m_Theta_Av_1)
            {
                this.m_CTheta_Av = 0;
            }
            else
            {
                this.m_CTheta_Av = (aTheta_aval - this.m_Theta_Av_1) / (this.m_Theta_Av_2 - this.m_Theta_Av_1);
            }
        }
        /// <summary>
        /// Bilinear interpolation: each of the four surrounding matrix cells is weighted by the
        /// product of its two 1-D weights. The four weights sum to 1.
        /// </summary>
        protected void Calcul_Performance_Pleine_Charge_Final()
        {
            double CTheta_Av_compl = 1 - m_CTheta_Av;
            double CTheta_Am_compl = 1 - m_CTheta_Am;

            // For example, weights Av 0.5 and Am 0.6 give cell factors 0.2, 0.3, 0.2 and 0.3 in
            // the order written.
            this.m_COP_pc = (CTheta_Av_compl * CTheta_Am_compl) * Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                            (CTheta_Av_compl * m_CTheta_Am) * Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                            (m_CTheta_Av * CTheta_Am_compl) * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                            (m_CTheta_Av * m_CTheta_Am) * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        protected void Calcul_Puissance_Fournie_Pleine_Charge()
        {
            // Needs m_Pabs_pc set by the subclass and m_COP_pc from
            // Calcul_Performance_Pleine_Charge; otherwise the reset value of 0 or the previous
            // step's value is used.
            this.m_Pfou_pc = this.m_Pabs_pc * this.m_COP_pc;
        }

        /// <summary>
        /// Subclass hooks for the part-load calculation and for filling the outputs from the
        /// requested heat aQreq.
        /// </summary>
        abstract protected void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo);
        abstract protected void Calcul_Final_Donnees_Sortie(double aQreq);


        public IMoteur_Source_Amont Source_Amont { get; set; }

        public double Theta_amont { get; set; }

        public double Waux_Am { get; set; }

        public RT2012.Extensions.NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }

        /// <summary>
        /// Fixed to electricity for every subclass; only the operating mode (Id_Fou_Gen) varies.
        /// </summary>
        public RT_Types_Energies Id_En_Gen
        {
            get
            {
                return RT_Types_Energies.Electricite;
            }
        }

        abstract public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get;
        }

        public double Phi_Rejet { get; protected set; }

        public double Qrest { get; protected set; }

        public double Phi_vc { get; protected set; }

        public double Qprelec { get; protected set; }

        public double Waux_Pro { get; protected set; }

        public double Pmax { get; protected set; }

        public double Q_cons { get; protected set; }

        public double Taux_Charge { get; protected set; }

    }
}
