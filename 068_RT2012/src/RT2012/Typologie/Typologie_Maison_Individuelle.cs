/*
 * Supplies the single-house values that override the residential defaults: fixed balance factors,
 * a reference renewable output, an occupant estimate from floor area per dwelling, and the surface
 * modulations for the Bbio and Cep limits. None of its methods reads or writes fields, so each
 * result depends only on its arguments and the calls can come in any order. The surface methods
 * are piecewise-linear in average area per dwelling, and the pieces meet at every threshold, so
 * the result does not jump when the average crosses one.
 */
using System.Windows;
using RT2012.Entree.Ecl;
using RT2012.Entree;
using RT2012.Extensions;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Ein;

namespace RT2012.Typologie
{
    class Typologie_Maison_Individuelle : Typologie_Residentiel
    {

        #region Constructor
        public Typologie_Maison_Individuelle()
            : base()
        {

        }

        #endregion

        #region Destructor

        ~Typologie_Maison_Individuelle()
        {
            //destructor
        }

        #endregion

        #region Methods
        public override double[] GetM_Bilan()
        {
            return new double[] { 0.95, 0.9, 0.8 };
        }

        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            double aProdEnR_Ref = 20.0;

            return aProdEnR_Ref;
        }

        /// <summary>
        /// With custom usage the first local's nominal occupancy is returned unchanged. Otherwise a
        /// per-dwelling gain is built from the average area and softened above 1.75, where only 30%
        /// of the excess counts. Trace: 100 m² over 1 dwelling gives a gain of 2.5, then 1.75 + 0.3
        /// × 0.75 = 1.975, then that is multiplied by aRatloc[0]. At 30 the middle formula gives
        /// exactly 1, and at 70 both upper formulas give 1.75, so the gain is continuous.
        /// </summary>
        public override float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, bool aIs_Usage_Custom, float[] aRatloc, RT_Data_Scenario_Zone aRT_Data_Scenario_Zone)
        {
            if (aIs_Usage_Custom)
            {
                return new float[] { aRT_Data_Scenario_Zone.Scenario_Local_Collection[0].N_occ_Nom };
            }
            else
            {
                if (aNB_Logement == 0)
                    throw new InputDataException("Le nombre de logement ne peut pas être nul");

                double aMoyenne = (aAzone) / aNB_Logement;

                double aGain = 0.0;
                #region Gain faible si < 70
                if (aMoyenne < 30)
                {
                    aGain = 1;
                }
                else if (aMoyenne < 70)
                {
                    aGain = 1.75 - 0.01875 * (70 - aMoyenne);
                }
                else
                {
                    aGain = 0.025 * aMoyenne;
                }
                #endregion
                double anadeq = 0.0;
                if (aGain < 1.75)
                {
                    anadeq = aNB_Logement * aGain;
                }
                else
                {
                    anadeq = aNB_Logement * (1.75 + 0.3 * (aGain - 1.75));
                }

                return new float[] { (float)(anadeq * aRatloc[0]) };
            }
        }

        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }
        #region Base Coefficient Method
        #region Bbio
        /// <summary>
        /// The result is zero from 120 to 140 m² per dwelling, positive below that range, and
        /// −10/Bbio from 200 m² up. The pieces meet: at 120, 30 − 30 = 0, and at 200, 23.33 − 33.33
        /// = −10. Example: 80 m² with aBbio_MaxMoyen 60 gives (30 − 20)/60 ≈ 0.167. A zero dwelling
        /// count makes the average infinite or NaN, which fails every earlier test and lands in the
        /// last branch.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double aMoySurfParLog = aShonRt_Zone / aNbLogement;

            double aMoySurfParLogSeuil1 = 120;
            double aMoySurfParLogSeuil2 = 140;
            double aMoySurfParLogSeuil3 = 200;

            if (aMoySurfParLog <= aMoySurfParLogSeuil1)
                return (30 - 0.25 * aMoySurfParLog) / aBbio_MaxMoyen;

            else if (aMoySurfParLogSeuil1 < aMoySurfParLog && aMoySurfParLog <= aMoySurfParLogSeuil2)
                return 0;

            else if (aMoySurfParLogSeuil2 < aMoySurfParLog && aMoySurfParLog <= aMoySurfParLogSeuil3)
                return (23.333333333333332 - aMoySurfParLog / 6) / aBbio_MaxMoyen;

            else
                return (-10) / aBbio_MaxMoyen;
        }




        #endregion

        #region Cep
        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        /// <summary>
        /// This has the same shape for Cep over four thresholds, all divided by aMCtype. At 100 m²
        /// both neighbouring formulas give 0.1, the value is 0 from 120 to 140, and it is −0.2 from
        /// 200 upward. Example: 50 m² per dwelling gives 0.74 − 0.32 = 0.42, then 0.42/aMCtype.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double aMoySurfParLog = aShonRt_Zone / aNbLogement;

            double aMoySurfParLogSeuil1 = 100;
            double aMoySurfParLogSeuil2 = 120;
            double aMoySurfParLogSeuil3 = 140;
            double aMoySurfParLogSeuil4 = 200;

            if (aMoySurfParLog <= aMoySurfParLogSeuil1)
                return (0.74 - 0.32 * aMoySurfParLog / 50) / aMCtype;

            else if (aMoySurfParLogSeuil1 < aMoySurfParLog && aMoySurfParLog <= aMoySurfParLogSeuil2)
                return (0.6 - 0.005 * aMoySurfParLog) / aMCtype;

            else if (aMoySurfParLogSeuil2 < aMoySurfParLog && aMoySurfParLog <= aMoySurfParLogSeuil3)
                return 0;

            else if (aMoySurfParLogSeuil3 < aMoySurfParLog && aMoySurfParLog <= aMoySurfParLogSeuil4)
                return (0.4666666666666667 - aMoySurfParLog / 300) / aMCtype;

            else
                return (-0.2) / aMCtype;
        }

        #endregion

        #endregion


        #endregion

    }



}
