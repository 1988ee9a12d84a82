/*
 * Supplies the collective-housing values on top of the residential base. These are an occupant
 * estimate driven by ratio-weighted area per dwelling, a pass-through for the works flag, a Cep
 * base raised to 57.5, a per-dwelling surface modulation for Cep, and fixed balance factors. Bbio
 * gets no surface modulation here. None of the methods reads or writes fields.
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
    class Typologie_Residentiel_Collectif : Typologie_Residentiel
    {
        #region Constructor
        public Typologie_Residentiel_Collectif()
            : base()
        {

        }

        #endregion

        #region Destructor

        ~Typologie_Residentiel_Collectif()
        {
            //destructor
        }

        #endregion

        #region Methods



        /// <summary>
        /// Unlike the single-house version, aRatloc[0] scales the area before averaging. The
        /// thresholds are 10 and 50, with a slope of 0.035 above 50, so the gain is 1 at 10 and
        /// 1.75 at 50 from both sides. Example: ratio 1 and 60 m² over 1 dwelling give a gain of
        /// 2.1, then 1.75 + 0.3 × 0.35 = 1.855. Custom usage returns the first local's nominal
        /// occupancy unchanged.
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

                double aMoyenne = (aRatloc[0]*aAzone) / aNB_Logement;

                double aGain = 0.0;
                #region Gain faible si < 50
                if (aMoyenne < 10)
                {
                    aGain = 1;
                }
                else if (aMoyenne < 50)
                {
                    aGain = 1.75 - 0.01875 * (50 - aMoyenne);
                }
                else
                {
                    aGain = 0.035 * aMoyenne;
                }
                #endregion
                double anadeq = 0.0;
                if (aGain < 1.75)
                {
                    anadeq =  aGain*aNB_Logement;
                }
                else
                {
                    anadeq = (1.75 + 0.3 * (aGain - 1.75))*aNB_Logement;
                }

                return new float[] { (float)anadeq };
            }
        }

        /// <summary>
        /// Returns its argument unchanged, whereas single houses always get true and primary
        /// schools false.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return aDelta_Trav;
        }
        #region Base Coefficient Method
        #region Bbio
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0;
        }


        #endregion

        #region Cep
        public override double GetCep_MaxMoyen()
        {
            // la valeur de base est 50
            // on rajoute la valeur d'un bouchon de 7,5
            return 57.5;
        }

        /// <summary>
        /// Over four thresholds the value is 0.24 at 40 m², where both neighbouring formulas agree.
        /// It falls to 0 at 80, stays 0 up to 100, then falls to −0.2 at 150 and beyond, all
        /// divided by aMCtype. Example: 60 m² gives (740 − 180)/500 − 1 = 0.12, then 0.12/aMCtype.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {

            double aMoySurfParLog = aShonRt_Zone / aNbLogement;

            double aMoySurfParLogSeuil1 = 40;
            double aMoySurfParLogSeuil2 = 80;
            double aMoySurfParLogSeuil3 = 100;
            double aMoySurfParLogSeuil4 = 150;

            if (aMoySurfParLog <= aMoySurfParLogSeuil1)
                return (1.24 - aMoySurfParLog / 40) / aMCtype;

            else if (aMoySurfParLogSeuil1 < aMoySurfParLog && aMoySurfParLog <= aMoySurfParLogSeuil2)
                return (740 - 3 * aMoySurfParLog) / (500 * aMCtype) - 1 / aMCtype;

            else if (aMoySurfParLogSeuil2 < aMoySurfParLog && aMoySurfParLog <= aMoySurfParLogSeuil3)
                return 0;

            else if (aMoySurfParLogSeuil3 < aMoySurfParLog && aMoySurfParLog <= aMoySurfParLogSeuil4)
                return (350 - aMoySurfParLog) / (250 * aMCtype) - 1 / aMCtype;

            else
                return (-0.2) / aMCtype;

        }

        #endregion





        #endregion
        #endregion
        public override double[] GetM_Bilan()
        {
            return new double[] { 0.95, 0.85, 0.8 };
        }

        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20.0;
        }
    }
}
