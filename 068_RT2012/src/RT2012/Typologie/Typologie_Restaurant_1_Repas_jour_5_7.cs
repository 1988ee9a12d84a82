/*
 * Provides the fixed coefficients of one restaurant typology by overriding Typologie_Tertiaire.
 * The constructor fills the inherited m_C1 and m_EIref tables, keyed by the ToString name of each
 * local kind. getC1 and getEiref later read those tables back, using the local kind and lighting
 * management value carried by an RT_Data_Eclairage, so they depend on keys the constructor has
 * already written. The other overrides are plain lookups on the CE1/CE2 category, the weather zone
 * string or the altitude class. Most of them throw InputDataException when an input matches none
 * of their cases.
 */
namespace RT2012.Typologie
{
    class Typologie_Restaurant_1_Repas_jour_5_7 : RT2012.Typologie.Typologie_Tertiaire
    {

        /// <summary>
        /// Keys are stored as enum member names rather than enum values, so every lookup in this
        /// class must also go through ToString().
        /// </summary>
        public Typologie_Restaurant_1_Repas_jour_5_7() : base()
        {
            //Définition des valeurs de C1
            RT2012.Entree.Ecl.E_Locaux_Restaurant_1_Repas_5_7 l_Key = RT2012.Entree.Ecl.E_Locaux_Restaurant_1_Repas_5_7.Salle_De_Restaurant;
            // Salle_De_Restaurant has 1.00 at every position, so its C1 does not depend on the
            // lighting management value.
            this.m_C1[l_Key.ToString()] = new[] { 1.00d, 1.00d, 1.00d, 1.00d, 1.00d };
            this.m_EIref[l_Key.ToString()] = 200.00d;
            //--------------
            l_Key = RT2012.Entree.Ecl.E_Locaux_Restaurant_1_Repas_5_7.Cuisine;
            this.m_C1[l_Key.ToString()] = new[] { 1.00d, 1.00d, 1.00d, 1.00d, 1.00d };
            this.m_EIref[l_Key.ToString()] = 200.00d;
            //--------------
            l_Key = RT2012.Entree.Ecl.E_Locaux_Restaurant_1_Repas_5_7.Service;
            // Service is the only local whose C1 varies: position 0 gives 1.00, and positions 1 to
            // 4 drop to 0.06, 0.05, 0.04 and 0.02.
            this.m_C1[l_Key.ToString()] = new[] { 1.00d, 0.06d, 0.05d, 0.04d, 0.02d };
            this.m_EIref[l_Key.ToString()] = 200.00d;
            //--------------
        }

        /// <summary>
        /// Ignores its argument and returns false for this typology.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT2012.Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            // The table entry is cast back to double[] and indexed by the integer value of
            // Gest_Ecl, which must lie in 0..4 because each array has five entries. For example,
            // Service with Gest_Ecl at integer 2 gives 0.05, while Cuisine gives 1.00 for any
            // valid index.
            return ((double[])this.m_C1[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT2012.Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            // Each of the three local kinds was stored with 200.00, so any key written by the
            // constructor yields 200 once the stored object is unboxed to double.
            return (double)this.m_EIref[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()];
        }

        /// <summary>
        /// Only CE1 (65) and CE2 (100) are accepted; any other category value throws.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                return 65;
            else if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE2)
                return 100;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        public override double GetM_BGeo(string aZoneMeteo, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The starting 0 is never returned, because every branch below either assigns res or
            // throws.
            double res = 0;
            // Any value other than CE1 takes the second table, whereas GetBbio_MaxMoyen rejects
            // categories that are neither CE1 nor CE2.
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
            {
                // Zones are matched by exact, case-sensitive string equality, so a null,
                // lower-case or unlisted zone reaches the throw. For example, CE1 in H1B gives
                // 1.4.
                if (aZoneMeteo == "H1A") res = 1.1;
                else if (aZoneMeteo == "H1B") res = 1.4;
                else if (aZoneMeteo == "H1C") res = 1.2;
                else if (aZoneMeteo == "H2A") res = 1.1;
                else if (aZoneMeteo == "H2B") res = 1.0;
                else if (aZoneMeteo == "H2C") res = 0.9;
                else if (aZoneMeteo == "H2D") res = 0.7;
                else if (aZoneMeteo == "H3") res = 0.6;
                else throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A") res = 0.9;
                else if (aZoneMeteo == "H1B") res = 1.1;
                else if (aZoneMeteo == "H1C") res = 1.1;
                else if (aZoneMeteo == "H2A") res = 0.9;
                else if (aZoneMeteo == "H2B") res = 1.0;
                else if (aZoneMeteo == "H2C") res = 0.9;
                else if (aZoneMeteo == "H2D") res = 1.2;
                else if (aZoneMeteo == "H3") res = 1.1;
                else throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }

            return res;
        }

        public override double GetM_BAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Up to 400 m adds nothing for either category. The two higher classes give 0.3 and
            // 0.6 for CE1, and 0 and 0.2 for any other category.
            if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                    return 0.3;
                else
                    return 0;
            }
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                    return 0.6;
                else
                    return 0.2;
            }
            else
                throw new RT2012.Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Returns 0 whatever the inputs; no argument is read.
            return 0.0;
        }

        public override double GetCep_MaxMoyen()
        {
            // Fixed at 50, independent of category, zone and altitude.
            return 50;
        }

        public override double GetM_CType(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 3.6 and CE2 gives 5; other values throw, as in GetBbio_MaxMoyen.
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                return 3.6;
            else if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE2)
                return 5;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }


        public override double GetM_CGeo(string aZoneMeteo, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double res = 0;
            // Same structure as GetM_BGeo but with its own table. For example, H3 gives 0.8 for
            // CE1 and 0.9 for any other category.
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A") res = 1.1;
                else if (aZoneMeteo == "H1B") res = 1.2;
                else if (aZoneMeteo == "H1C") res = 1.1;
                else if (aZoneMeteo == "H2A") res = 1.1;
                else if (aZoneMeteo == "H2B") res = 1.0;
                else if (aZoneMeteo == "H2C") res = 1.0;
                else if (aZoneMeteo == "H2D") res = 0.9;
                else if (aZoneMeteo == "H3") res = 0.8;
                else throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A") res = 1.0;
                else if (aZoneMeteo == "H1B") res = 1.1;
                else if (aZoneMeteo == "H1C") res = 1.1;
                else if (aZoneMeteo == "H2A") res = 1.0;
                else if (aZoneMeteo == "H2B") res = 1.0;
                else if (aZoneMeteo == "H2C") res = 1.0;
                else if (aZoneMeteo == "H2D") res = 1.1;
                else if (aZoneMeteo == "H3") res = 0.9;
                else throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }

            return res;
        }


        public override double GetM_CAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The 400–800 m class returns 0.1 without checking the category; only the class above
            // 800 m separates CE1 (0.3) from the rest (0.1).
            if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                    return 0.3;
                else
                    return 0.1;

            }
            else
                throw new RT2012.Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_CGes(RT2012.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            // Returns 0 for any group; the argument is not read.
            return 0;
        }

        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Returns 0 whatever the inputs, like GetM_BSurf.
            return 0.0;
        }

        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Constant 1.2 for this typology, with no input involved.
            return 1.2;
        }



    }
}
