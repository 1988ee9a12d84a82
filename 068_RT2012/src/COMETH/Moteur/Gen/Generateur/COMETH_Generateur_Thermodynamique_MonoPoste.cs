/*
 * Holds the upstream and downstream temperature tables of a single-stage thermodynamic generator
 * and finds where a temperature falls in each, so results can be interpolated between table
 * entries. Copy fills the tables and counts from the input data at construction.
 * Calcul_Theta_Amont (on m_Theta_amont) and Calcul_Theta_Aval (on its argument) store 1-based
 * bracket indices and bound temperatures in shared fields. Calcul_Coefficients_interpolation then
 * turns those bounds into fractions, so it must run after both searches. The hourly handler clears
 * auxiliary and rejected power.
 */
using RT2012.Extensions;
using System;

namespace COMETH.Moteur.Gen.Generateur
{
    public abstract class COMETH_Generateur_Thermodynamique_MonoPoste : COMETH_Generateur, IMoteur_Generateur_Thermodynamique
    {
        protected int m_Id_Source_Amont;
        protected RT_Id_Fl_Amont m_Id_Fl_Amont;

        /// <summary>
        /// Count read from the input data and exposed through Nb_Temp_Amont.
        /// </summary>
        protected int m_Nb_Theta_Amont_Lu;

        protected double[] m_Val_Theta_Amont;
        protected double[] m_Val_Theta_Aval;

        protected IMoteur_Source_Amont mSourceAmont;
        protected double m_Theta_amont;
        protected double m_Waux_Am = 0;

        /// <summary>
        /// 1-based indices of the table entries that bracket m_Theta_amont, with the matching bound
        /// temperatures below. Calcul_Theta_Amont writes them and Calcul_Coefficients_interpolation
        /// reads them.
        /// </summary>
        protected int m_I_Theta_Am_1 = 0;
        protected int m_I_Theta_Am_2 = 0;
        protected double m_Theta_Am_1 = 0;
        protected double m_Theta_Am_2 = 0;

        int m_Nb_Theta_Amont = 0;
        /// <summary>
        /// Fraction of the way from m_Theta_Am_1 to m_Theta_Am_2: 0 selects the first bound and 1
        /// the second.
        /// </summary>
        protected double m_CTheta_Am = 0;

        protected double m_Theta_Av_1 = 0;
        protected double m_Theta_Av_2 = 0;

        int m_Nb_Theta_Aval = 0;
        protected int m_I_Theta_Av_1 = 0;
        protected int m_I_Theta_Av_2 = 0;
        protected double m_CTheta_Av = 0;
        

        public COMETH_Generateur_Thermodynamique_MonoPoste(COMETH.COMETH_Data_Generateur_Thermodynamique_MonoPoste aGenerateur, COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur);
        }

        private void Copy(COMETH.COMETH_Data_Generateur_Thermodynamique_MonoPoste aGenerateur)
        {
            m_Nb_Theta_Aval = aGenerateur.Nb_Temp_Aval;
            m_Id_Source_Amont = aGenerateur.Id_Source_Amont;
            m_Id_Fl_Amont = aGenerateur.Id_Fl_Amont;
            m_Nb_Theta_Amont_Lu = aGenerateur.Nb_Temp_Amont;
            m_Val_Theta_Amont = aGenerateur.Val_Temp_Amont;
            m_Val_Theta_Aval = aGenerateur.Val_Temp_Aval;

            // Working count used by the upstream search, copied once here. Setting Nb_Temp_Amont
            // later changes only m_Nb_Theta_Amont_Lu, so the search keeps this count.
            m_Nb_Theta_Amont = m_Nb_Theta_Amont_Lu;
        }

        #region Propriétés

        public int Id_Source_Amont
        {
            get { return m_Id_Source_Amont; }
            set { m_Id_Source_Amont = value; }
        }
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get { return m_Id_Fl_Amont; }
            set { m_Id_Fl_Amont = value; }
        }
        public int Nb_Temp_Amont
        {
            get { return m_Nb_Theta_Amont_Lu; }
            set { m_Nb_Theta_Amont_Lu = value; }
        }
        public double[] Val_Temp_Amont
        {
            get { return m_Val_Theta_Amont; }
            set { m_Val_Theta_Amont = value; }
        }
        public virtual double Theta_amont
        {
            get { return m_Theta_amont; }
            set { m_Theta_amont = value; }
        }

        public double Waux_Am
        {
            get { return m_Waux_Am; }
            set { m_Waux_Am = value; }
        }
        public virtual double Phi_Rejet
        {
            get { return m_Phi_Rejet; }
            set { m_Phi_Rejet = value; }
        }
        public IMoteur_Source_Amont Source_Amont
        {
            get { return mSourceAmont; }
            set { mSourceAmont = value; }
        }
        #endregion Propriétés

        protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
        {
            base.COMETH_Generateur_OnNewHour(sender, e);
            // Cleared after the base handler so each hour's auxiliary and rejected power start
            // from zero; m_Phi_Rejet is a base field that Phi_Rejet also exposes.
            m_Waux_Am = 0;
            m_Phi_Rejet = 0;
        }

        /// <summary>
        /// Brackets m_Theta_amont in m_Val_Theta_Amont, treating the table as ascending and
        /// indexing it from 1; an empty table makes the first test throw IndexOutOfRangeException.
        /// Example with {-7, 2, 7} and 4: the loop passes i = 2 (4 &gt; 2) and stops at i = 3,
        /// giving indices 2 and 3 and bounds 2 and 7.
        /// </summary>
        protected void Calcul_Theta_Amont()
        {
            // Recherche des indices et bornes de theta amont par rapport au tableau de valeurs
            if (m_Theta_amont < m_Val_Theta_Amont[0])
            {
                // Below the table, both indices point at the first entry and the lower bound is
                // the temperature itself. The coefficient then comes out 0, so the first entry is
                // used.
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
                m_Theta_Am_1 = m_Theta_amont;
                m_Theta_Am_2 = m_Val_Theta_Amont[0];
            }
            else if (m_Theta_amont > m_Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                // Above the table, both indices point at the last entry and the upper bound is the
                // temperature itself. The coefficient then comes out (θ − last) / (θ − last) = 1,
                // so the last entry is used.
                m_I_Theta_Am_1 = m_Nb_Theta_Amont;
                m_I_Theta_Am_2 = m_Nb_Theta_Amont;
                m_Theta_Am_1 = m_Val_Theta_Amont[m_Nb_Theta_Amont - 1];
                m_Theta_Am_2 = m_Theta_amont;
            }
            else
            {
                if (m_Nb_Theta_Amont == 1)
                {
                    m_I_Theta_Am_1 = 1;
                    m_I_Theta_Am_2 = 1;
                }
                else
                {
                    // Finds the first entry at or above the temperature. A value equal to the
                    // first entry stops at i = 2 with indices 1 and 2 and coefficient 0.
                    for (int i = 2; i <= m_Nb_Theta_Amont; i++)
                    {
                        if (m_Theta_amont <= m_Val_Theta_Amont[i - 1])
                        {
                            m_I_Theta_Am_1 = i - 1;
                            m_I_Theta_Am_2 = i;
                            m_Theta_Am_1 = m_Val_Theta_Amont[m_I_Theta_Am_1 - 1];
                            m_Theta_Am_2 = m_Val_Theta_Amont[m_I_Theta_Am_2 - 1];
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same bracketing as Calcul_Theta_Amont, for the downstream table and the temperature
        /// passed in. That temperature is not stored, so the same value has to be passed again to
        /// Calcul_Coefficients_interpolation.
        /// </summary>
        protected void Calcul_Theta_Aval(double aTheta_aval)
        {
            // Recherche des indices et bornes de theta aval par rapport au tableau de valeurs
            if (aTheta_aval < m_Val_Theta_Aval[0])
            {
                m_I_Theta_Av_1 = 1;
                m_I_Theta_Av_2 = 1;
                m_Theta_Av_1 = aTheta_aval;
                m_Theta_Av_2 = m_Val_Theta_Aval[0];
            }
            else if (aTheta_aval > m_Val_Theta_Aval[m_Nb_Theta_Aval - 1])
            {
                m_I_Theta_Av_1 = m_Nb_Theta_Aval;
                m_I_Theta_Av_2 = m_Nb_Theta_Aval;
                m_Theta_Av_1 = m_Val_Theta_Aval[m_Nb_Theta_Aval - 1];
                m_Theta_Av_2 = aTheta_aval;
            }
            else
            {
                if (m_Nb_Theta_Aval == 1)
                {
                    m_I_Theta_Av_1 = 1;
                    m_I_Theta_Av_2 = 1;
                }
                else
                {
                    for (int i = 2; i <= m_Nb_Theta_Aval; i++)
                    {
                        if (aTheta_aval <= m_Val_Theta_Aval[i - 1])
                        {
                            m_I_Theta_Av_1 = i - 1;
                            m_I_Theta_Av_2 = i;
                            m_Theta_Av_1 = m_Val_Theta_Aval[m_I_Theta_Av_1 - 1];
                            m_Theta_Av_2 = m_Val_Theta_Aval[m_I_Theta_Av_2 - 1];
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Reads the bounds left by the two searches, so both must run first for the same
        /// temperatures. Example: bounds 2 and 7 with m_Theta_amont 4 give m_CTheta_Am = (4 - 2) /
        /// (7 - 2) = 0.4.
        /// </summary>
        protected virtual void Calcul_Coefficients_interpolation(double aTheta_aval)
        {
            // Equal bounds would divide by zero; the coefficient is then 0, which selects the
            // first bound.
            if (m_Theta_Am_2 == m_Theta_Am_1)
            {
                m_CTheta_Am = 0;
            }
            else
            {
                m_CTheta_Am = (m_Theta_amont - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1);
            }
            if (m_Theta_Av_2 == m_Theta_Av_1)
            {
                m_CTheta_Av = 0;
            }
            else
            {
                m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1);
            }
        }
    }
}
