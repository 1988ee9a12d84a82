/*
 * Provides the collective-housing values for the residential typology by overriding the same hooks
 * as the single-house typology, with its own thresholds. The occupant estimate applies the local
 * ratio to the area before choosing a band, uses lower band limits and a steeper top slope, and
 * keeps the same 1.75 cap rule. The surface modulation uses smaller area limits. The
 * work-supervision flag is passed through unchanged rather than forced to true. The class declares
 * no fields.
 */
using RE2020.Extensions;
using RE2020.Entree.Bat;
using RE2020.Entree.Ein;

namespace RE2020.Typologie
{
    internal class Typologie_Residentiel_Collectif : Typologie_Residentiel
    {
        public Typologie_Residentiel_Collectif()
        {

        }
        ~Typologie_Residentiel_Collectif() 
        {

        }
        
        /// <summary>
        /// Returns a one-element array holding either the custom scenario's nominal occupancy or a
        /// banded estimate from the scaled area per dwelling.
        /// </summary>
        public override float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, bool aIs_Usage_Custom, float[] aRatloc, RT_Data_Scenario_Zone aRT_Data_Scenario_Zone)
        {            
            if (aIs_Usage_Custom)
            {
                // Only the first local scenario is read; the area and ratio are ignored on this
                // path.
                return new float[] { aRT_Data_Scenario_Zone.Scenario_Local_Collection[0].N_occ_Nom };
            }
            else
            {
                if (aNB_Logement == 0) throw new InputDataException("Le nombre de logement ne peut pas être nul");
                // aRatloc[0] scales the area before the bands, so it changes which band applies.
                // With a ratio of 0.5, an area of 2000 and 20 dwellings, aSref = 50, which gives
                // 0.035*50 = 1.75.
                double aSref = aRatloc[0] * aAzone / aNB_Logement;
                double NrefNadeq = 0;
                // Calcul de simplifié de Nref
                if (aSref < 10)
                {
                    NrefNadeq = 1;
                }
                else if (aSref < 50)
                {
                    // Continuous at both ends: at 10 it gives 1.75 - 0.75 = 1.0, and at 50 it
                    // gives 1.75.
                    NrefNadeq = 1.75 - 0.01875 * (50 - aSref);
                }
                else
                {
                    NrefNadeq = 0.035 * aSref;
                }
                // Above 1.75 per dwelling only 30% of the excess is kept. For example, aSref = 100
                // gives 3.5, then 1.75 + 0.3*1.75 = 2.275 per dwelling.
                double aNref = 0;
                // Calcul simplifié de Nadeq
                if (NrefNadeq < 1.75) aNref = NrefNadeq * aNB_Logement;
                else aNref = (1.75 + 0.3 * (NrefNadeq - 1.75)) * aNB_Logement;
                // The ratio is not applied again here, since it was already folded into aSref.
                return new float[] { (float)aNref };
            }

        }
        
        /// <summary>
        /// Returns the caller's flag unchanged.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        { return aDelta_Trav; }              

        /// <summary>
        /// Same ceilings as the single-house typology: 75 and 85 here, and 55 and 70 in
        /// GetCep_nr_MaxMoyen.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Logement)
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
        /// The result is continuous in S: 0.24/aMCtype at 40, zero from 80 to 100, and -0.2 at 150
        /// and above. For example, S = 60 gives (740 - 180)/500 - 1 = 0.12, which becomes 0.1 when
        /// divided by CE2's 1.2.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            double S = aSREF_Zone / aNbLogement;
            double S1 = 40;
            double S2 = 80;
            double S3 = 100;
            double S4 = 150;
            if (S <= S1) return (1.24 - S / 40.0) / aMCtype;
            else if (S1 < S && S <= S2) return (740.0 - 3 * S) / (500.0 * aMCtype) - 1 / aMCtype;
            else if (S2 < S && S <= S3) return 0;
            else if (S3 < S && S <= S4) return (350.0 - S) / (250.0 * aMCtype) - 1 / aMCtype;
            else return (-0.20) / aMCtype;
        }

        /// <summary>
        /// A new array is built on each call. The middle value is 0.85, against 0.90 for a single
        /// house.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new double[] { 0.95, 0.85, 0.80 };
        }

        /// <summary>
        /// Constant 20; the group argument is not read.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20;
        }

     
    }

   
}
