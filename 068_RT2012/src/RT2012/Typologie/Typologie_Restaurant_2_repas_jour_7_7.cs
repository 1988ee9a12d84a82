/*
 * Defines a third restaurant typology's constants by overriding Typologie_Tertiaire. The
 * constructor seeds the inherited m_C1 and m_EIref tables for three local kinds, using each enum
 * member's name as the key. getC1 and getEiref later rebuild that name from the RT_Data_Eclairage
 * they receive and read the tables. The other overrides return constants chosen by the CE1/CE2
 * category, weather zone string or altitude class, throwing InputDataException on values they do
 * not handle.
 */
namespace RT2012.Typologie
{
    class Typologie_Restaurant_2_repas_jour_7_7 : RT2012.Typologie.Typologie_Tertiaire
    {

        public Typologie_Restaurant_2_repas_jour_7_7() : base()
        {

            // Stored under the enum name via ToString(), which is also how getC1 and getEiref form
            // their lookup keys.
            RT2012.Entree.Ecl.E_Locaux_Restaurant_2_Repas_jour_7_7 l_Key = RT2012.Entree.Ecl.E_Locaux_Restaurant_2_Repas_jour_7_7.Salle_De_Restaurant;
            // An all-1.00 array, so Salle_De_Restaurant's C1 does not vary with lighting
            // management; Cuisine below has the same array.
            m_C1[l_Key.ToString()] = new[] { 1.00d, 1.00d, 1.00d, 1.00d, 1.00d };
            m_EIref[l_Key.ToString()] = 200.00d;

            l_Key = RT2012.Entree.Ecl.E_Locaux_Restaurant_2_Repas_jour_7_7.Cuisine;
            m_C1[l_Key.ToString()] = new[] { 1.00d, 1.00d, 1.00d, 1.00d, 1.00d };
            m_EIref[l_Key.ToString()] = 200.00d;

            l_Key = RT2012.Entree.Ecl.E_Locaux_Restaurant_2_Repas_jour_7_7.Service;
            // Service's C1 is 1.00 at position 0 and falls to 0.06, 0.05, 0.04 and 0.02 at
            // positions 1 to 4.
            m_C1[l_Key.ToString()] = new[] { 1.00d, 0.06d, 0.05d, 0.04d, 0.02d };
            m_EIref[l_Key.ToString()] = 200.00d;
        }

        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // Returns false without reading its argument.
            return false;
        }

        public override double getC1(RT2012.Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            // Casts the stored entry back to double[] and indexes it by Gest_Ecl's integer value,
            // which must lie in 0..4 for the five-entry arrays. For example, Service with Gest_Ecl
            // at integer 1 gives 0.06.
            return ((double[])m_C1[aRTLocal.Locaux_Restaurant_2_Repas_jour_7_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT2012.Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            // All three local kinds hold 200.00, so this returns 200 for any key the constructor
            // wrote.
            return (double)m_EIref[aRTLocal.Locaux_Restaurant_2_Repas_jour_7_7.ToString()];
        }

        public override double GetBbio_MaxMoyen(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Only CE1 (125) and CE2 (200) are valid; every other category throws.
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                return 125;
            else if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE2)
                return 200;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        public override double GetM_BGeo(string aZoneMeteo, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Never returned as 0: each path below assigns res or throws.
            double res = 0;
            // A category that is not CE1 takes the second table without further checking.
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
            {
                // Matching uses exact, case-sensitive string equality, so null or unknown zones
                // throw. For example, CE1 in H3 gives 0.7, and a non-CE1 category in H3 gives 1.0.
                if (aZoneMeteo == "H1A") res = 1.2;
                else if (aZoneMeteo == "H1B") res = 1.3;
                else if (aZoneMeteo == "H1C") res = 1.2;
                else if (aZoneMeteo == "H2A") res = 1.1;
                else if (aZoneMeteo == "H2B") res = 1.0;
                else if (aZoneMeteo == "H2C") res = 0.9;
                else if (aZoneMeteo == "H2D") res = 0.8;
                else if (aZoneMeteo == "H3") res = 0.7;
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
                else if (aZoneMeteo == "H2D") res = 1.2;
                else if (aZoneMeteo == "H3") res = 1.0;
                else throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }

            return res;
        }

        public override double GetM_BAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Below 400 m gives 0 for both categories. The middle class gives 0.2 for CE1 and 0.0
            // otherwise; above 800 m it gives 0.4 for CE1 and 0.1 otherwise.
            if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                    return 0.2;
                else
                    return 0.0;
            }
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                    return 0.4;
                else
                    return 0.1;
            }
            else
                throw new RT2012.Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Returns 0 no matter the inputs.
            return 0.0;
        }

        public override double GetCep_MaxMoyen()
        {
            // Constant 50, whatever the category, zone or altitude.
            return 50;
        }

        public override double GetM_CType(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 6.6 and CE2 gives 9.2; any other value throws.
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                return 6.6;
            else if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE2)
                return 9.2;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        public override double GetM_CGeo(string aZoneMeteo, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double res = 0;
            // Same layout as GetM_BGeo with its own table. For example, H1B gives 1.2 for CE1 and
            // 1.1 for any other category.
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
                else if (aZoneMeteo == "H3") res = 1.0;
                else throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }

            return res;
        }

        public override double GetM_CAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Up to 400 m gives 0. From 400 to 800 m it gives 0.1 for CE1 and 0.0 otherwise; above
            // 800 m it gives 0.2 for CE1 and 0.1 otherwise.
            if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                    return 0.1;
                else
                    return 0.0;
            }
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                    return 0.2;
                else
                    return 0.1;
            }
            else
                throw new RT2012.Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_CGes(RT2012.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            // Always 0; the group argument is not read.
            return 0;
        }

        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Always 0 regardless of the inputs.
            return 0.0;
        }

        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Constant 1.2 for this typology.
            return 1.2;
        }

    }
}
