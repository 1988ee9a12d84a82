
/*
 * Supplies the house-specific figures for the residential typology chain: a three-value weighting
 * array, a fixed reference renewable production, an occupant count derived from mean dwelling
 * area, average Cep and Cep,nr ceilings by usage, and a mean-area modulation of Cep divided by the
 * type coefficient. No method keeps state, and each result comes only from its arguments, so
 * callers may invoke them in any order.
 */
namespace RE2020.Services.Typologie
{
    internal class Typologie_Maison_Individuelle : Typologie_Residentiel
    {
        public Typologie_Maison_Individuelle() { }

        ~Typologie_Maison_Individuelle() { }



        /// <summary>
        /// A new array is built on each call, so a caller that writes into it does not change what
        /// later calls return.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new double[] { 0.95, 0.90, 0.80 };
        }


        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20;
        }

        /// <summary>
        /// With a custom usage, the first local scenario's nominal occupancy is returned as is,
        /// skipping both the area formula and the aRatloc scaling.
        /// </summary>
        public override float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, int aIs_Usage_Custom, float[] aRatloc, RT_Data_Scenario_Zone aRT_Data_Scenario_Zone)
        {
            if (aIs_Usage_Custom != 0)
            { return new float[] { aRT_Data_Scenario_Zone.Scenario_Local_Collection[0].N_occ_Nom }; }

            if (aNB_Logement == 0)
            {
                throw new InputDataException("Le nombre de logement ne peut pas être nul");
            }
            // Occupants per dwelling are 1.0 below 30 m², rise linearly to 1.75 at 70 m², and grow
            // by 0.025 per m² beyond that, with no jump at either join. For example, 100 m² over 2
            // dwellings gives 50 m², so 1.75 - 0.01875 × 20 = 1.375.
            double Surf_moy_log = aAzone / aNB_Logement; /* surface par logement */
            double Nutiloccup = 0; /* utilisateur par logement */
            if (Surf_moy_log < 30) { Nutiloccup = 1.0; }
            else if (Surf_moy_log < 70)
            {
                Nutiloccup = 1.75 - 0.01875 * (70 - Surf_moy_log);
            }
            else
            {
                Nutiloccup = 0.025 * Surf_moy_log;
            }

            // Only 30 % of the share above 1.75 counts: a 100 m² mean gives 2.5 occupants, kept as
            // 1.75 + 0.3 × 0.75 = 1.975 per dwelling.
            double aNadef = 0;
            /* Au cas ou Nutiloccup > 1.75  */
            if (Nutiloccup < 1.75)
            {
                aNadef = aNB_Logement * Nutiloccup;
            }
            else
            {
                aNadef = aNB_Logement * (1.75 + 0.3 * (Nutiloccup - 1.75));
            }

            // Only aRatloc[0] is read, and the result is a one-element array.
            return new float[] { (float)(aNadef * aRatloc[0]) };
        }

        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }

        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle) { return 75; }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif) { return 85; }
            else { throw new InputDataException("Vous devez définir l'usage de la zone pour le calcul du Cep maximum moyen."); }
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle) { return 55; }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif) { return 70; }
            else { throw new InputDataException("Vous devez définir l'usage de la zone pour le calcul du Cep,nr maximum moyen."); }
        }

        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            double Smoy_logement = aSREF_Zone / aNbLogement;
            //Rajout F3.0 : modification calcul maison puisqu'on a des cas d'appartements qui sont comptabilisés comme maisons.
            double aSmin = 100;
            double aS1 = 120;
            double aS2 = 140;
            double aSmax = 200;

            // The five bands join without jumps (0.1 at 100 m², 0 at 120 and at 140, -0.2 at 200),
            // and the 120–140 band returns 0 without dividing by aMCtype. An 80 m² mean gives
            // (0.74 - 0.512) / aMCtype = 0.228 / aMCtype.
            if (Smoy_logement <= aSmin)
            {
                return (0.74 - 0.32 * Smoy_logement / 50) / aMCtype;
            }
            else if (aSmin < Smoy_logement && Smoy_logement <= aS1)
            {
                return (0.6 - 0.005 * Smoy_logement) / aMCtype;
            }
            else if (aS1 < Smoy_logement && Smoy_logement <= aS2)
            {
                return (0.0);
            }
            else if (aS2 < Smoy_logement && Smoy_logement <= aSmax)
            {
                return (0.4666666666666667 - Smoy_logement / 300) / aMCtype;
            }
            else
            {
                return (-0.2) / aMCtype;
            }
        }


    }
}
