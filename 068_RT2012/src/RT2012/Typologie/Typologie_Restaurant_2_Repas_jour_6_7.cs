/*
 * Holds the constant tables of another restaurant typology as overrides of Typologie_Tertiaire.
 * Construction writes a C1 array and a reference value for each of three local kinds into the
 * inherited m_C1 and m_EIref, keyed by enum name. getC1 and getEiref rebuild that key from the
 * local kind held in an RT_Data_Eclairage, so they rely on those entries existing. The remaining
 * overrides pick a constant from the CE1/CE2 category, weather zone string or altitude class, and
 * raise InputDataException on inputs they do not list.
 */
namespace RT2012.Typologie
{
    class Typologie_Restaurant_2_Repas_jour_6_7 : RT2012.Typologie.Typologie_Tertiaire
    {

        /// <summary>
        /// Each entry is keyed by the enum member's ToString() name, not by the enum value, and the
        /// getters below build their keys the same way.
        /// </summary>
        public Typologie_Restaurant_2_Repas_jour_6_7() : base()
        {

            //Définition des valeurs de C1
            RT2012.Entree.Ecl.E_Locaux_Restaurant_2_Repas_jour_6_7 l_Key = RT2012.Entree.Ecl.E_Locaux_Restaurant_2_Repas_jour_6_7.Salle_De_Restaurant;
            // Salle_De_Restaurant and Cuisine both use 1.00 at all five positions, so the lighting
            // management value never changes their C1.
            this.m_C1[l_Key.ToString()] = new[] { 1.00d, 1.00d, 1.00d, 1.00d, 1.00d };
            this.m_EIref[l_Key.ToString()] = 200.00d;
            //--------------
            l_Key = RT2012.Entree.Ecl.E_Locaux_Restaurant_2_Repas_jour_6_7.Cuisine;
            this.m_C1[l_Key.ToString()] = new[] { 1.00d, 1.00d, 1.00d, 1.00d, 1.00d };
            this.m_EIref[l_Key.ToString()] = 200.00d;
            //--------------
            l_Key = RT2012.Entree.Ecl.E_Locaux_Restaurant_2_Repas_jour_6_7.Service;
            // Only Service varies with the lighting management value: 1.00 at position 0, then
            // 0.06, 0.05, 0.04 and 0.02.
            this.m_C1[l_Key.ToString()] = new[] { 1.00d, 0.06d, 0.05d, 0.04d, 0.02d };
            this.m_EIref[l_Key.ToString()] = 200.00d;
            //--------------
        }

        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // Always false here; the argument is not read.
            return false;
        }

        public override double getC1(RT2012.Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            // Indexes the stored five-entry array by the integer value of Gest_Ecl, so that value
            // must be 0..4. For example, Service with Gest_Ecl at integer 4 gives 0.02.
            return ((double[])this.m_C1[aRTLocal.Locaux_Restaurant_2_Repas_jour_6_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT2012.Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            // Unboxes the stored object to double; all three local kinds were given 200.00.
            return (double)this.m_EIref[aRTLocal.Locaux_Restaurant_2_Repas_jour_6_7.ToString()];
        }

        public override double GetBbio_MaxMoyen(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Accepts only CE1 (110) and CE2 (180); any other category is rejected with an
            // exception.
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                return 110;
            else if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE2)
                return 180;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        public override double GetM_BGeo(string aZoneMeteo, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // This initial 0 never reaches the return, since each branch assigns res or throws.
            double res = 0;
            // Everything that is not CE1 uses the second table, so only GetBbio_MaxMoyen and
            // GetM_CType fail on a category outside CE1/CE2.
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
            {
                // Zone strings must match exactly, including case; null or anything unlisted ends
                // in the throw. For example, CE1 in H1B gives 1.3, and a non-CE1 category in H2D
                // gives 1.2.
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
                else if (aZoneMeteo == "H1B") res = 1.2;
                else if (aZoneMeteo == "H1C") res = 1.2;
                else if (aZoneMeteo == "H2A") res = 1.0;
                else if (aZoneMeteo == "H2B") res = 1.0;
                else if (aZoneMeteo == "H2C") res = 1.0;
                else if (aZoneMeteo == "H2D") res = 1.2;
                else if (aZoneMeteo == "H3") res = 1.1;
                else throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }

            return res;
        }

        public override double GetM_BAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Below 400 m both categories get 0. The middle class gives 0.2 for CE1 and 0
            // otherwise; above 800 m it gives 0.4 for CE1 and 0.1 otherwise.
            if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                    return 0.2;
                else
                    return 0;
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
            // Returns 0 regardless of its inputs.
            return 0.0;
        }

        public override double GetCep_MaxMoyen()
        {
            // Fixed at 50, with no dependence on the inputs.
            return 50;
        }

        public override double GetM_CType(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 6.0 and CE2 gives 8.2; other values throw.
            if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                return 6.0;
            else if (aE_Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE2)
                return 8.2;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }



        public override double GetM_CGeo(string aZoneMeteo, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double res = 0;
            // Same shape as GetM_BGeo with a separate table. For example, H2D gives 0.9 for CE1
            // and 1.1 for any other category.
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
            // Up to 400 m gives 0. The middle class gives 0.1 for CE1 and 0.0 otherwise; above 800
            // m it gives 0.2 for CE1 and 0.1 otherwise.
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
            // Always 0; the group data is not read.
            return 0;
        }

        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Always 0, whatever the inputs.
            return 0.0;
        }

        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Constant 1.2 for this typology.
            return 1.2;
        }



    }
}
