/*
 * Provides the single-house values for the residential typology by overriding base-class hooks
 * with fixed numbers and piecewise formulas. It estimates an occupant count from the average area
 * per dwelling, returns fixed Cep ceilings per usage, and returns a surface modulation that
 * depends on area per dwelling. The class declares no fields, so these methods can be called in
 * any order and return the same result for the same inputs.
 */
using RE2020.Extensions;
using RE2020.Entree.Bat;
using RE2020.Entree.Ein;

namespace RE2020.Typologie
{
    internal class Typologie_Maison_Individuelle : Typologie_Residentiel
    {
        public Typologie_Maison_Individuelle()
        {

        }
        ~Typologie_Maison_Individuelle()
        {

        }
        /// <summary>
        /// A new three-element array is built on each call, so a caller may change its copy without
        /// affecting later calls; only the middle value differs from the collective typology (0.90
        /// here, 0.85 there).
        /// </summary>
        public override double[] GetM_Bilan()

        { return new double[] { 0.95, 0.90, 0.80 }; }

        /// <summary>
        /// Constant 20; the group argument is not read.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)

        {
            return 20;

        }

        /// <summary>
        /// Returns a one-element array holding an occupant count, either taken as given for a
        /// custom usage or derived from the area per dwelling in three linear bands.
        /// </summary>
        public override float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, bool aIs_Usage_Custom, float[] aRatloc, RT_Data_Scenario_Zone aRT_Data_Scenario_Zone)
        {
            if(aIs_Usage_Custom)
            {   
                // For a custom usage the area, dwelling count and ratio are ignored; only the
                // first local scenario's nominal occupancy is read.
                return new float[] { aRT_Data_Scenario_Zone.Scenario_Local_Collection[0].N_occ_Nom };
            }
            else
            {
                // This is checked before the division below, but only on the non-custom path.
                if (aNB_Logement == 0) throw new InputDataException("Le nombre de logement ne peut pas être nul");
       
                double aSref = aAzone / aNB_Logement;
                double NrefNadeq = 0;
                // Calcul de simplifié de Nref
                if (aSref < 30)
                {
                    NrefNadeq = 1;
                }
                else if (aSref < 70)
                {
                    // This band links the two outer pieces without a jump: at 30 it gives 1.75 -
                    // 0.01875*40 = 1.0, and at 70 it gives 1.75, which equals 0.025*70.
                    NrefNadeq = 1.75 - 0.01875 * (70 - aSref);
                }
                else
                {
                    NrefNadeq = 0.025 * aSref;
                }
                // Above 1.75 per dwelling, only 30% of the excess counts. For example, an area per
                // dwelling of 100 gives 2.5, then 1.75 + 0.3*0.75 = 1.975, which is multiplied by
                // the dwelling count.
                double  aNref = 0;
                // Calcul simplifié de Nadeq
                if (NrefNadeq<1.75) aNref=aNB_Logement *NrefNadeq;

                else aNref=aNB_Logement *(1.75 + 0.3 *(NrefNadeq-1.75));

                // Here aRatloc[0] scales the final count. In the collective typology it scales the
                // area instead, before the bands are chosen.
                return new float[] { (float)(aNref * aRatloc[0]) };
            }

        }

        /// <summary>
        /// Always true, whatever flag is passed in.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        { return true; }

        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            if(aRT_Usage == RT_Usage.Logement)
            {
                return 75;
            }
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel)
            {
                return 85;
            }
            else
                throw new InputDataException("Vous devez définir l'usage de la zone pour le calcul du Cep maximum moyen.");
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Logement)
            {
                return 55;
            }
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel)
            {
                return 70;
            }
            else
                throw new InputDataException("Vous devez définir l'usage de la zone pour le calcul du Cep,nr maximum moyen.");
        }


        /// <summary>
        /// The result is continuous in the area per dwelling S. It is 0.1/aMCtype at S=100, 0.05 at
        /// 110, zero from 120 to 140, -0.1 at 170 (0.4667 - 0.5667), and it stays at -0.2 above
        /// 200.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            double S = aSREF_Zone / aNbLogement;
            double S1 = 100;
            double S2 = 120;
            double S3 = 140;
            double S4 = 200;
            if (S <= S1) return (0.74 - 0.32 * S / 50) / aMCtype;
            else if (S1 < S && S <= S2) return (0.6 - 0.005 * S) / aMCtype;
            else if (S2 < S && S <= S3) return 0;
            else if (S3 < S && S <= S4) return (0.4666666666666667 - S / 300) / aMCtype;
            else return (-0.20) / aMCtype;
        }
    }
}
